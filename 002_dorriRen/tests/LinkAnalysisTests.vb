' Drives frmMain and frmLinkAnalysis through their own controls, as a user would. Each test gets a
' new instance of this class: its constructor installs a Windows Forms synchronization context and
' shows a fresh frmMain, and Dispose closes every open form afterwards. OpenLinkAnalysis types the
' URL and clicks the button, then finds the single analysis window. WaitFor pumps messages so the
' browser's page loads and the form's timers can run on this thread. Parallel runs are turned off
' because all tests share Application.OpenForms and the thread's synchronization context.
Imports System.Reflection
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the forms as the program joins them: a URL typed into frmMain and Link Analysis pressed.
''' run.sh points the form's searches at stubs/search, whose pages.txt has 23 pages linking to
''' www.bikeshop.example and 4 linking to teashop.example.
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
        ' ToList copies the list first, because each Close removes a form from
        ' Application.OpenForms during the loop.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            frm.Close()
        Next
        mMain.Dispose()
    End Sub

    Private Function OpenLinkAnalysis(ByVal url As String) As frmLinkAnalysis
        mMain.txtMainURL.Text = url
        mMain.btnLinkAnalysis.PerformClick()
        ' Single throws if no analysis window or more than one is open, so one left over from an
        ' earlier test would fail here; Dispose closes them to prevent that.
        Return Application.OpenForms.OfType(Of frmLinkAnalysis)().Single()
    End Function

    ''' <summary>Opens Link Analysis and waits until its first parse ends, which enables Retry again.</summary>
    Private Function OpenAndWait(ByVal url As String) As frmLinkAnalysis
        Dim frm As frmLinkAnalysis = OpenLinkAnalysis(url)
        Assert.True(WaitFor(Function() frm.btnGetLinks.Enabled))
        Return frm
    End Function

    ''' <summary>Pumps the form's messages until the condition holds or ten seconds pass.</summary>
    Private Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim limit As Date = Now.AddSeconds(10)
        ' The condition is checked before each pump, and the final Return checks it once more. A
        ' condition that turns true just as the ten seconds run out still passes. At 20 ms per
        ' round that is roughly 500 rounds.
        Do Until condition() OrElse Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    Private Shared Sub ClickNext(ByVal frm As frmLinkAnalysis)
        ' LinkLabel gives no public way to raise LinkClicked, so reflection calls its protected
        ' OnLinkClicked with the first link. This raises the event as a real click would.
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(frm.lnkNext, New Object() {New LinkLabelLinkClickedEventArgs(frm.lnkNext.Links(0))})
    End Sub

    <Fact>
    Public Sub LinkAnalysisShowsTheTypedURL()
        Dim frm As frmLinkAnalysis = OpenLinkAnalysis("http://www.bikeshop.example/")
        Assert.Equal("http://www.bikeshop.example/", frm.lblMainURL.Text)
    End Sub

    <Fact>
    Public Sub WithoutAURLOnlyTheMessageIsShown()
        Dim caption As String = Nothing
        Dim tmrCloseMessage As New Timer With {.Interval = 200}
        AddHandler tmrCloseMessage.Tick,
            Sub()
                For Each dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot mMain AndAlso Not TypeOf f Is frmLinkAnalysis).ToList()
                    caption = dialog.Text
                    dialog.Close()
                Next
            End Sub
        tmrCloseMessage.Start()
        Dim frm As frmLinkAnalysis = OpenLinkAnalysis("")
        tmrCloseMessage.Dispose()

        Assert.Equal("dorriRen", caption)
        ' The "..." label and the disabled start timer show that the form stopped before any
        ' analysis began.
        Assert.Equal("...", frm.lblMainURL.Text)
        Assert.False(frm.tmrStartLinkAnalysis.Enabled)
    End Sub

    <Fact>
    Public Sub LinkAnalysisListsTheFirstPageOfLinkingPages()
        Dim frm As frmLinkAnalysis = OpenAndWait("http://www.bikeshop.example/")

        Assert.Equal(10, frm.lvwLinks.Items.Count)
        Assert.Equal("http://cycling-news.example/links", frm.lvwLinks.Items(0).Name)
        Assert.Equal("Touring & Camping: where to buy bikes", frm.lvwLinks.Items(8).SubItems(1).Text)
        Assert.Equal("23 results", frm.lblTotalLinks.Text)
        Assert.Equal("Showing 10 links!", frm.lblNumShow.Text)
        Assert.True(frm.lnkNext.Enabled)
    End Sub

    <Fact>
    Public Sub ATotalWithAThousandsSeparatorKeepsNextEnabled()
        Dim frm As frmLinkAnalysis = OpenAndWait("http://www.bikeshop.example/")
        Dim page As String = IO.Path.Combine(IO.Path.GetTempPath(), "dorriRen-results.html")
        IO.File.WriteAllText(page, "<div id=""ires""><ol><li><div><div><a href=""http://a.example/"">A</a></div></div></li></ol></div>" &
                             "<div id=""resultStats"">About 1,230 results (0.20 seconds)</div>")

        ' Retry asks for the total again; the page navigated to next replaces its search.
        frm.btnGetLinks.PerformClick()
        ' The local page replaces the search. Its "About 1,230 results (0.20 seconds)" is expected
        ' to show as "1,230 results", with Next still enabled since only one link is listed.
        frm.webBrowser.Navigate(New Uri(page))
        Assert.True(WaitFor(Function() frm.lvwLinks.Items.Count = 1))
        Assert.Equal("1,230 results", frm.lblTotalLinks.Text)
        Assert.True(frm.lnkNext.Enabled)
    End Sub

    <Fact>
    Public Sub NextAppendsPagesUntilAllAreListed()
        Dim frm As frmLinkAnalysis = OpenAndWait("http://www.bikeshop.example/")

        ' The list grows 10, 20, then 23. The third page adds only the last 3 of the 23, after
        ' which Next is disabled.
        ClickNext(frm)
        Assert.True(WaitFor(Function() frm.lvwLinks.Items.Count = 20))
        Assert.Equal("2", frm.lblPage.Text)
        Assert.True(frm.lnkNext.Enabled)

        ClickNext(frm)
        Assert.True(WaitFor(Function() frm.lvwLinks.Items.Count = 23))
        Assert.Equal("3", frm.lblPage.Text)
        Assert.Equal("Showing 23 links!", frm.lblNumShow.Text)
        Assert.False(frm.lnkNext.Enabled)
    End Sub

    <Fact>
    Public Sub RetryReloadsOnlyTheCurrentPage()
        Dim frm As frmLinkAnalysis = OpenAndWait("http://www.bikeshop.example/")
        ClickNext(frm)
        Assert.True(WaitFor(Function() frm.lvwLinks.Items.Count = 20))

        ' Retry replaces the 20 listed links with page 2 alone, which starts with gravel-grinders.
        frm.btnGetLinks.PerformClick()
        Assert.True(WaitFor(Function() frm.lvwLinks.Items.Count = 10))
        Assert.Equal("http://gravel-grinders.example/links", frm.lvwLinks.Items(0).Name)
        Assert.Equal("23 results", frm.lblTotalLinks.Text)
    End Sub

    <Fact>
    Public Sub AnAddressThatNothingLinksToListsNothing()
        Dim frm As frmLinkAnalysis = OpenAndWait("http://nothing-links-here.example/")

        Assert.Equal(0, frm.lvwLinks.Items.Count)
        ' With no matches, the total shows a bare "0" without the word "results".
        Assert.Equal("0", frm.lblTotalLinks.Text)
        Assert.False(frm.lnkNext.Enabled)
    End Sub

    <Fact>
    Public Sub BrowserStatusReachesTheMainFormAndIsBlankedOnClosing()
        Dim frm As frmLinkAnalysis = OpenAndWait("http://teashop.example")
        Assert.Equal(4, frm.lvwLinks.Items.Count)
        ' "Done" reaches the main form's status label through GetMainForm, and closing the
        ' analysis window blanks it.
        Assert.Equal("Done", mMain.tssMainLabel.Text)

        frm.Close()
        Assert.Equal("", mMain.tssMainLabel.Text)
    End Sub

End Class
