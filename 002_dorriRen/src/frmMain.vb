''' <summary>
''' The main window: the campaign's main URL is typed in, and Link Analysis opens frmLinkAnalysis
''' for it. frmLinkAnalysis writes the browser's status text into tssMainLabel.
''' </summary>
Public Class frmMain

    Private Sub btnLinkAnalysis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLinkAnalysis.Click
        Try
            Dim objCampaign As New clsCampaign
            objCampaign.MainURL = txtMainURL.Text

            Dim objLinkAnalysis As New frmLinkAnalysis
            objLinkAnalysis.Campaign = objCampaign
            objLinkAnalysis.GetMainForm = Me
            objLinkAnalysis.Show()
        Catch ex As Exception
            clsLogger.LogInfo("Link Analysis: " & ex.Message)
        End Try
    End Sub

End Class
