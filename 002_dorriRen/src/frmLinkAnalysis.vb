Imports System.ComponentModel


''' <summary>
''' Opening runs Load, which starts a one-second timer; the timer calls RetrieveLinks, and the
''' hidden browser then loads the results page. When the page completes, GetLinksFromHTML parses it,
''' either at once or after the three-second timer. Parsed rows go into mResultsCol and then to the
''' list through PopulateListView. Campaign and GetMainForm must be set before the form is shown,
''' because Load reads the campaign's MainURL and the status handler writes to the main form.
''' </summary>
Public Class frmLinkAnalysis

#Region "Properties"

    ''' <summary>
    ''' Supplies MainURL, which Load checks and RetrieveLinks puts into the search query.
    ''' </summary>
    Private mCampaign As clsCampaign
    ''' <summary>
    ''' A Collection keyed by URL: adding the same URL twice throws, so each page keeps only the
    ''' first row for a given address. It is created only in Load and cleared at the start of every
    ''' parse.
    ''' </summary>
    Private mResultsCol As Collection
    ''' <summary>
    ''' The status label of this form is written on every browser status change and blanked on
    ''' closing.
    ''' </summary>
    Private mMainForm As frmMain
    ''' <summary>
    ''' While True, the next parse also reads the total-result count; the parse sets it False, and
    ''' Load and the Retry button set it True.
    ''' </summary>
    Private mFirstTimeRetriving As Boolean
    ''' <summary>
    ''' One-based results page: Load sets it to 1, Next and Previous keep it within 1 to 20, and
    ''' closing resets it to 0.
    ''' </summary>
    Private mCurrentPage As Integer

    ''' <summary>
    ''' Declared without a type, so it is Object; the setter converts the value to clsCampaign when
    ''' storing it.
    ''' </summary>
    Public Property Campaign()
        Get
            Return mCampaign
        End Get

        Set(ByVal value)
            mCampaign = value
        End Set
    End Property

    ''' <summary>
    ''' One parsed result; the URL doubles as the collection key and as the ListViewItem Name that
    ''' double-click opens.
    ''' </summary>
    Public Structure SearchResult
        Dim Title As String
        Dim URL As String
    End Structure

    Public Property GetMainForm()
        Get
            Return mMainForm
        End Get
        Set(ByVal value)
            mMainForm = value
        End Set
    End Property
#End Region

#Region "Retrieve Links"

    ''' <summary>
    ''' Retry reloads the page the user is on, because mCurrentPage is left unchanged; it is also
    ''' the only place the list is cleared.
    ''' </summary>
    Private Sub btnGetLinks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetLinks.Click
        Try
            'Clear the list box
            lvwLinks.Items.Clear()

            pgbLinkAnalysis.Visible = True
            pgbLinkAnalysis.Value = 5
            ' Forces the total count to be read again on the next parse.
            mFirstTimeRetriving = True
            lnkNext.Visible = True
            lblPage.Visible = True
            RetrieveLinks()
        Catch ex As Exception
            'Just skip this error
        End Try
    End Sub

    ''' <summary>
    ''' Navigation is asynchronous, so this only starts the request; the results arrive through
    ''' DocumentCompleted.
    ''' </summary>
    Private Function RetrieveLinks() As Boolean
        Try
            Dim strPage As String
            strPage = ""
            ' Turns the page number into a start offset of ten results per page: page 0 or 1 gives
            ' "0", and page 3 gives "2" followed by "0", which is "20".
            Select Case mCurrentPage
                Case 0, 1
                    strPage = "0"
                Case Else
                    strPage = mCurrentPage - 1 & "0"
            End Select

            ' Create the link for the search request for the 
            ' search term and the start index
            Dim search As String = "http://www.google.com/search?q=link%3a" & Uri.EscapeDataString(mCampaign.MainURL) & "&start=" & strPage & "&sa=N"
            ' The wait cursor stays until GetLinksFromHTML finishes or fails.
            Me.Cursor = Cursors.WaitCursor


            ' Navigate to the search site
            webBrowser.Navigate(search)

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            clsLogger.LogInfo("Retrieve Links: " & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Mirrors the hidden browser's progress text on the main form; if no main form is set, the
    ''' error is swallowed.
    ''' </summary>
    Private Sub webBrowser_StatusTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles webBrowser.StatusTextChanged
        Try
            'Display the page status
            mMainForm.tssMainLabel.Text = webBrowser.StatusText
        Catch ex As Exception
            'Just skip this error
        End Try
    End Sub

#End Region

#Region "Form Events"
    ''' <summary>
    ''' Clears the borrowed status label so stale browser text does not linger, then drops all
    ''' references and resets the paging state.
    ''' </summary>
    Private Sub frmLinkAnalysis_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try

            mMainForm.tssMainLabel.Text = ""

            ' Close the properties
            mCampaign = Nothing
            mResultsCol = Nothing
            mMainForm = Nothing

            mFirstTimeRetriving = False
            mCurrentPage = 0
        Catch ex As Exception
            clsLogger.LogInfo("Form Closing: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' With no campaign set, reading MainURL throws, and the error is only logged. With an empty
    ''' URL, only a message is shown and the search never starts.
    ''' </summary>
    Private Sub frmLinkAnalysis_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim objMainIcon As System.Drawing.Icon
            objMainIcon = IconResources.frmIcons.GetWindowIcon()

            If Not objMainIcon Is Nothing Then
                Me.Icon = objMainIcon
            End If

            'Make sure there is no timer running
            tmrGetBrowserData.Stop()

            ' Disabled until the first parse ends, so a retry cannot overlap the initial search.
            btnGetLinks.Enabled = False

            If mCampaign.MainURL = "" Or mCampaign.MainURL = Nothing Then
                MessageBox.Show("Reqiures that the campaign information is set.", "dorriRen", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Else
                'Display the main URl
                lblMainURL.Text = mCampaign.MainURL

                mResultsCol = New Collection

                'Now start the search
                mFirstTimeRetriving = True
                ' Paging stays hidden until PopulateListView finds at least one result.
                lnkNext.Visible = False
                lnkPrevious.Visible = False
                lblPage.Visible = False

                mCurrentPage = 1

                Cursor = Cursors.WaitCursor
                ' The one-second delay lets the form paint before navigation begins.
                tmrStartLinkAnalysis.Enabled = True
                tmrStartLinkAnalysis.Start()
                pgbLinkAnalysis.Visible = True
                pgbLinkAnalysis.Value = 10
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            clsLogger.LogInfo("Main Load: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' DocumentCompleted also fires for frames. When the completed address differs from the
    ''' browser's own address, parsing is deferred by restarting the three-second timer, so it runs
    ''' three seconds after the last such event. A later top-level completion parses at once, and
    ''' GetLinksFromHTML stops the timer so the deferred run is cancelled.
    ''' </summary>
    Private Sub webBrowser_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles webBrowser.DocumentCompleted
        If e.Url.AbsolutePath <> webBrowser.Url.AbsolutePath Then
            tmrGetBrowserData.Enabled = True
            tmrGetBrowserData.Stop()
            tmrGetBrowserData.Start()
            Exit Sub
        End If
        GetLinksFromHTML()
    End Sub
    ''' <summary>
    ''' Appends rows and never clears the list, so results from successive pages build up until
    ''' Retry clears them.
    ''' </summary>
    Private Function PopulateListView() As Boolean
        Try
            Dim sr As SearchResult
            Dim lvi As ListViewItem

            ' Next and the page number appear only when this page produced rows, Previous only after page 1.
            If mResultsCol.Count > 0 Then
                lnkNext.Visible = True
                lnkPrevious.Visible = mCurrentPage > 1
                lblPage.Visible = True

                For Each sr In mResultsCol
                    lvi = New ListViewItem(sr.URL)
                    lvi.Name = sr.URL
                    lvi.SubItems.Add(sr.Title)
                    lvi.ToolTipText = sr.Title
                    lvwLinks.Items.Add(lvi)
                Next
            End If
        Catch ex As Exception
            clsLogger.LogInfo("Populate List View", " error: ", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The list fills the height left below the panel and labels, minus an 80-pixel margin. Its two
    ''' columns split its width equally, and Close and the paging panel follow the list's edges.
    ''' </summary>
    Private Sub Resize_frmLinkAnalysis(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            'resize forms
            pnldescription.Width = Me.Width
            lblInfo.Width = pnldescription.Width - 50

            lvwLinks.SetBounds(15, pnldescription.Bottom + 30, Me.Width - 40, Me.Height - pnldescription.Height - lblMainURL.Height - lblTotalLinks.Height - 80)

            'Resize the textboxes
            lvwLinks.Columns(0).Width = CInt(lvwLinks.Width / 2)
            lvwLinks.Columns(1).Width = CInt(lvwLinks.Width / 2)

            'reposition buttons
            btnClose.Left = Me.Width - btnClose.Width - 25
            btnClose.Top = lvwLinks.Bottom + 10

            pnlNavigation.SetBounds(lvwLinks.Right - pnlNavigation.Width, pnldescription.Bottom + 5, pnlNavigation.Width, pnlNavigation.Height)

        Catch ex As Exception
            'Just skip this error
            clsLogger.LogInfo("Resize Link Analysis ", " error: ", ex.Message)
        End Try
    End Sub
    Private Sub CancelButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            'Just skip this error
        End Try
    End Sub

    ''' <summary>
    ''' Opens the row only when its Name is an absolute http or https address. The default handler
    ''' opens it, and a Win32Exception, such as when no handler exists, is ignored.
    ''' </summary>
    Private Sub lvwLinks_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwLinks.DoubleClick
        Try
            Dim lvi As ListViewItem
            Dim url As String

            'Open the selected link
            If lvwLinks.SelectedItems.Count > 0 Then
                lvi = lvwLinks.SelectedItems(0)
                url = lvi.Name
                Dim target As Uri = Nothing
                If Uri.TryCreate(url, UriKind.Absolute, target) AndAlso _
                    (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
                    Try
                        Process.Start(target.AbsoluteUri)
                    Catch w32ex As Win32Exception
                    End Try
                End If
            End If
        Catch ex As Exception
            'Just skip this error
        End Try
    End Sub
#End Region

#Region "Timer Methods"

    ''' <summary>
    ''' Capped at page 20, which is start offset 190.
    ''' </summary>
    Private Sub lnkNext_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkNext.LinkClicked
        Try
            If (mCurrentPage < 20) Then
                mCurrentPage = mCurrentPage + 1
                lblPage.Text = mCurrentPage.ToString
                RetrieveLinks()
            End If
        Catch ex As Exception
            'Just skip
        End Try
    End Sub

    Private Sub lnkPrevious_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkPrevious.LinkClicked
        Try
            If (mCurrentPage > 1) Then
                mCurrentPage = mCurrentPage - 1
                ' Reloads like Retry, so the earlier page replaces the list instead of being appended.
                btnGetLinks_Click(sender, e)
                lblPage.Text = mCurrentPage.ToString
            End If
        Catch ex As Exception
            'Just skip
        End Try
    End Sub

    ''' <summary>
    ''' Stopped first so it fires only once; otherwise it would repeat the search every second.
    ''' </summary>
    Private Sub tmrStartLinkAnalysis_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStartLinkAnalysis.Tick
        Try
            tmrStartLinkAnalysis.Stop()
            tmrStartLinkAnalysis.Enabled = False

            RetrieveLinks()

        Catch ex As Exception
            'Just skip
        End Try
    End Sub

    ''' <summary>
    ''' Adds 15 while the value is below 85. Four calls per parse take a start of 10 to 70, and a
    ''' Retry start of 5 to 65.
    ''' </summary>
    Private Function UpdateBar() As Boolean
        Try
            If pgbLinkAnalysis.Value < 85 Then
                pgbLinkAnalysis.Value = pgbLinkAnalysis.Value + 15
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' The deferred parse for pages whose completion event came from a frame.
    ''' </summary>
    Private Sub tmrGetBrowserData_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrGetBrowserData.Tick
        tmrGetBrowserData.Stop()
        GetLinksFromHTML()
    End Sub

    ''' <summary>
    ''' Walks the results container: it keeps the last ol inside it, then the first li of that, then
    ''' for each div below that li it reads the first anchor of that div's first nested div. The
    ''' anchor's text becomes the title and its href the URL.
    ''' </summary>
    Private Sub GetLinksFromHTML()
        Dim totalcount As Integer
        Try
            'Check if there are links
            tmrGetBrowserData.Stop()
            Me.Cursor = Cursors.WaitCursor
            Dim linkCruncher = webBrowser.Document.GetElementById("ires")
            Dim linkCruncherBody = linkCruncher
            mResultsCol.Clear()
            UpdateBar()


            'Make sure that we have some missing links
            If Not linkCruncher Is Nothing And Not linkCruncherBody Is Nothing Then
                'Body
                For Each element As HtmlElement In linkCruncherBody.GetElementsByTagName("ol")
                    ' The loop overwrites each time, so the last ol wins; with no ol, the
                    ' container itself is used.
                    linkCruncherBody = element
                Next

                UpdateBar()
                For Each liElement As HtmlElement In linkCruncherBody.GetElementsByTagName("li")
                    linkCruncher = liElement
                    Exit For
                Next

                UpdateBar()

                Dim searchitem As SearchResult
                For Each divElement As HtmlElement In linkCruncher.GetElementsByTagName("div")
                    ' Reset per row so a title or URL from the previous row cannot carry over.
                    searchitem = Nothing
                    For Each div As HtmlElement In divElement.GetElementsByTagName("div")
                        For Each aelement As HtmlElement In div.GetElementsByTagName("a")
                            searchitem.Title = aelement.InnerText

                            searchitem.URL = aelement.GetAttribute("href")
                            Try

                                If Not searchitem.URL = "" Then
                                    ' Nested divs can reach the same anchor more than once; the
                                    ' duplicate key throws here and is skipped, so totalcount
                                    ' counts unique URLs only.
                                    mResultsCol.Add(searchitem, searchitem.URL)
                                    totalcount = totalcount + 1

                                End If


                            Catch eq As Exception
                                'Just skip this error
                            End Try
                            ' Only the first anchor of the first nested div is taken per outer
                            ' div.
                            Exit For
                        Next
                        Exit For
                    Next
                Next

                UpdateBar()

                'Now show the values on the list view
                PopulateListView()
            End If

            ' Read only on a first retrieval. The text is cut at " (" and "About " is removed, so
            ' "About 1230 results (0.35 seconds)" becomes "1230 results".
            If mFirstTimeRetriving Then
                Dim sHTML As String
                mFirstTimeRetriving = False
                linkCruncher = webBrowser.Document.GetElementById("resultStats")
                If Not linkCruncher Is Nothing Then
                    'Get last div tag
                    If (linkCruncher.GetElementsByTagName("div").Count > 2) Then
                        ' With more than two divs inside the stats element, the third one holds
                        ' the text.
                        linkCruncher = linkCruncher.GetElementsByTagName("div")(2)
                    End If
                    sHTML = linkCruncher.InnerText

                    'Get where that parentesis info starts
                    If sHTML.ToUpper.Contains(" (") Then
                        sHTML = sHTML.Substring(0, sHTML.ToUpper.IndexOf(" ("))
                    End If

                    'Remove the Results word
                    sHTML = sHTML.Replace("About ", "")

                    'Show the information
                    lblTotalLinks.Text = sHTML.Trim

                    'Enable next/previous
                    lnkNext.Enabled = True
                    lnkPrevious.Enabled = True
                Else
                    lblTotalLinks.Text = "No info found"
                    lnkNext.Enabled = False
                    lnkPrevious.Enabled = False
                End If
            End If

            ' Places the shown count just to the right of the total, whose width changes with its
            ' text.
            lblNumShow.Left = lblTotalLinks.Left + lblTotalLinks.Width + 50
            lblNumShow.Text = "Showing " & lvwLinks.Items.Count.ToString() & " links!"


            ' Val reads the label's leading number once its thousands separators are removed, and
            ' "No info found" gives 0. When that number is no more than the rows listed, Next is
            ' disabled and the label shows the listed count instead.
            If Val(lblTotalLinks.Text.Replace("Showing results for ", "").Replace(",", "")) <= lvwLinks.Items.Count Then
                lnkNext.Enabled = False
                lblTotalLinks.Text = lvwLinks.Items.Count.ToString
            End If

            Me.Cursor = Cursors.Default
            pgbLinkAnalysis.Visible = False
            btnGetLinks.Enabled = True
        Catch ex As Exception
            ' Restores the cursor, progress bar and Retry button on failure, so the user can try
            ' again.
            Me.Cursor = Cursors.Default
            pgbLinkAnalysis.Visible = False
            btnGetLinks.Enabled = True
            clsLogger.LogInfo("GetLinksFromHTML: " & ex.Message)
        End Try
    End Sub

#End Region

End Class
