Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the forms as the program joins them: a URL typed into frmMain and Link Analysis pressed.
''' </summary>
Public Class LinkAnalysisTests
    Implements IDisposable

    Private ReadOnly mMain As New frmMain

    Public Sub New()
        ' The engine posts its page loads to the thread that navigated: this test's thread.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        mMain.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            frm.Close()
        Next
        mMain.Dispose()
    End Sub

    Private Function OpenLinkAnalysis(ByVal url As String) As frmLinkAnalysis
        mMain.txtMainURL.Text = url
        mMain.btnLinkAnalysis.PerformClick()
        Return Application.OpenForms.OfType(Of frmLinkAnalysis)().Single()
    End Function

    ''' <summary>Pumps the form's messages until the condition holds or ten seconds pass.</summary>
    Private Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim limit As Date = Now.AddSeconds(10)
        Do Until condition() OrElse Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    <Fact>
    Public Sub LinkAnalysisShowsTheTypedURL()
        Dim frm As frmLinkAnalysis = OpenLinkAnalysis("http://www.bikeshop.example/")
        Assert.Equal("http://www.bikeshop.example/", frm.lblMainURL.Text)
    End Sub

End Class
