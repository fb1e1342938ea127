''' <summary>
''' The campaign that the forms work on; frmLinkAnalysis reads its MainURL.
''' </summary>
Public Class clsCampaign

#Region "Properties"

    ''' <summary>
    ''' The campaign's site, as typed in the main window.
    ''' </summary>
    Private mMainURL As String

    Public Property MainURL() As String
        Get
            Return mMainURL
        End Get
        Set(ByVal value As String)
            mMainURL = value
        End Set
    End Property
#End Region

End Class
