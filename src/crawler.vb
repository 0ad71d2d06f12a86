' Runs one sitemap crawl from a form, on a background thread, and writes the results as files in
' the project folder. btnStart_Click starts `start`, which creates sitemap.xml (and, for an HTML
' sitemap, sitemap.html and keytag.xml), then startCrawlLink seeds linkList with the base address
' and hands it to linkCrawler. Each page raises linkExtracted, which writes entries and appends
' new addresses to linkList, and then processDone, which moves currentLink to the next address
' that check does not skip. Crawling ends when the list runs out, the link limit is reached or the
' abort flag is set. Pause and abort record progress in statusxml.xml, and Timer1 redraws the
' labels and grid from currentLink once a second.
Imports System.Xml
Imports System.Text
Imports System.Net

Imports System.IO
Imports System.Threading
Imports System.Text.RegularExpressions

Public Class crawler
    ''' <summary>
    ''' Crawl start address as the caller passed it. While it is empty, btnStart_Click does nothing.
    ''' </summary>
    Dim baseUri As String = ""
    ''' <summary>
    ''' Every unique address accepted so far, stored as Uri objects in discovery order. Entries
    ''' before currentLink have been handled, and the entry at currentLink is the page being
    ''' crawled. The 200 is only the initial capacity.
    ''' </summary>
    Dim linkList As New ArrayList(200)
    ''' <summary>
    ''' Index into linkList of the page now being crawled. It only moves forward, in processDone.
    ''' </summary>
    Dim currentLink As Integer = 0
    ''' <summary>
    ''' Sum of the extracted links of every page, counted before duplicates and rejected addresses
    ''' are removed, so it can exceed linkList.Count.
    ''' </summary>
    Dim totalLinkFound As Integer = 0
    ''' <summary>
    ''' Seconds. Passed to linkCrawler.SetTimeout, and multiplied by 1000 for the ping request.
    ''' </summary>
    Dim timeOut As Int32 = 30
    Dim startingUri As Uri
    Dim currentUri As Uri
    ''' <summary>
    ''' Set by the Abort button or by a nofollow page. Once it is set, processDone schedules nothing
    ''' more, so the crawl ends after the current page.
    ''' </summary>
    Dim flagThreadAborted As Boolean = False

    ''' <summary>
    ''' Substrings: an address containing any key is never added to linkList. Each key equals its
    ''' value. getRobot adds absolute Disallow addresses here.
    ''' </summary>
    Dim hstblUnwantedLink As New Hashtable
    ''' <summary>
    ''' Suffixes tested by check when a page is about to be fetched, not when it is found. Such
    ''' addresses still go into linkList and, without the HTML sitemap, into sitemap.xml.
    ''' </summary>
    Dim hstblUnwantedLinkExt As New Hashtable
    Dim autoping As Boolean = False

    ''' <summary>
    ''' modDate, freq and linkPriority are copied verbatim into the lastmod, changefreq and priority
    ''' of every sitemap.xml entry.
    ''' </summary>
    Dim modDate As String
    Dim freq As String
    Dim linkPriority As String
    ''' <summary>
    ''' Project folder that holds sitemap.xml, sitemap.html, keytag.xml and unprocessed.txt, and
    ''' that log.write receives. It is deleted on close if Start was never clicked.
    ''' </summary>
    Dim configfilelocation As String = ""

    ''' <summary>
    ''' Only chkUnwantedUri reads this. check still skips other hosts, so external links can be
    ''' listed but are never fetched.
    ''' </summary>
    Dim includeExternal As Boolean = False
    ''' <summary>
    ''' Upper bound on currentLink, tested by checkLink_Count.
    ''' </summary>
    Dim totalLinksToCrawl As Int32
    ''' <summary>
    ''' Key of this project in statusxml.xml and finishedjobs.xml (the startinglink element), and
    ''' the title of the generated sitemap.html.
    ''' </summary>
    Dim projecttitle As String = ""

    Dim islocal As Boolean = False
    Dim domainname As String = ""
    Dim robots As Boolean = False
    Dim nofollow As Boolean = False
    Dim useQuery As Boolean = False

    Dim isftpupload As Boolean = False
    Dim strhost As String = ""
    Dim struser As String = ""
    Dim strpassword As String = ""
    Dim strport As String = ""

    Dim ishtmlsitemap As Boolean = False
    Dim htmlkeywords As String = ""
    Dim totalCols As Integer = 0
    Dim totalChars As Integer = 0
    Dim PageTitle As String = ""
    Dim useKeysWithTitle As Boolean = False
    Dim useMeta As Boolean = False

    ''' <summary>
    ''' The crawl thread created by btnStart_Click. Pause, resume and close act on it.
    ''' </summary>
    Friend WithEvents th As Thread

    ''' <summary>
    ''' Copies every setting into fields. The two comma-separated lists are split into the unwanted
    ''' tables, with blank items dropped and the rest trimmed. For example, " .pdf, .zip ,,.pdf"
    ''' yields the keys ".pdf" and ".zip".
    ''' </summary>
    Sub New(ByVal ishtmlsitemap As Boolean, ByVal isftpupload As Boolean, ByVal logfilelocation As String, ByVal title As String, ByVal baseurl As String, ByVal islocal As Boolean, ByVal domainname As String, ByVal timeOut As Integer, ByVal totallink As Integer, ByVal includeExternal As Boolean, ByVal robots As Boolean, ByVal nofollow As Boolean, ByVal strFrequency As String, ByVal strPriority As String, ByVal strDate As String, ByVal unwantedLinks As String, ByVal unwantedLinkExt As String, ByVal strhost As String, ByVal struser As String, ByVal strpassword As String, ByVal strport As String, ByVal keys As String, ByVal totalCols As Integer, ByVal totalChars As Integer, ByVal PageTitle As String, ByVal titlekeys As Boolean, ByVal strquery As Boolean, ByVal useMetaTags As Boolean, ByVal ping As Boolean)
        Me.ishtmlsitemap = ishtmlsitemap
        Me.isftpupload = isftpupload
        Me.projecttitle = title
        Me.baseUri = baseurl
        Me.includeExternal = includeExternal
        Me.configfilelocation = logfilelocation
        Me.timeOut = timeOut
        Me.useQuery = strquery
        Me.robots = robots
        Me.nofollow = nofollow
        Me.domainname = domainname
        Me.islocal = islocal
        Me.autoping = ping

        Me.freq = strFrequency
        Me.linkPriority = strPriority
        Me.modDate = strDate
        Me.totalLinksToCrawl = totallink

        'Split and fill the Hashtable
        If (Not unwantedLinks Is Nothing) AndAlso unwantedLinks.Trim.Length > 0 Then
            For Each path As String In unwantedLinks.Split(","c)
                If path.Trim.Length > 0 Then
                    Try
                        ' Hashtable.Add throws on a duplicate key. The empty Catch drops the
                        ' repeat, and the stored entry is identical to it anyway.
                        hstblUnwantedLink.Add(path.Trim, path.Trim)
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If

        If (Not unwantedLinkExt Is Nothing) AndAlso unwantedLinkExt.Trim.Length > 0 Then
            For Each path As String In unwantedLinkExt.Split(","c)
                If path.Trim.Length > 0 Then
                    Try
                        hstblUnwantedLinkExt.Add(path.Trim, path.Trim)
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If

        Me.totalCols = totalCols
        Me.totalChars = totalChars
        Me.PageTitle = PageTitle
        Me.htmlkeywords = keys
        Me.useMeta = useMetaTags
        Me.useKeysWithTitle = titlekeys

        Me.strhost = strhost
        Me.struser = struser
        Me.strpassword = strpassword
        Me.strport = strport


        InitializeComponent()
    End Sub

    Dim linkCount As Int32 = 0
    Dim extractedLinks As ArrayList
    Dim enableExit As Boolean = False
    ''' <summary>
    ''' Used by enableExitBtn to get itself run on the form's thread.
    ''' </summary>
    Public Delegate Sub enableExitButton()


    ''' <summary>
    ''' WithEvents, so that its errorOccur, linkExtracted and processDone events reach the handlers
    ''' below. They run on whatever thread crawlLink raises them.
    ''' </summary>
    Private WithEvents linkCrawler As New crawlLink
    Dim printStr As String = String.Empty
    Dim printFlag As Boolean = False
    ''' <summary>
    ''' Becomes True once Start is clicked. FormClosing deletes the project folder only while it is
    ''' still False.
    ''' </summary>
    Dim playFlag As Boolean = False


    ''' <summary>
    ''' Turns the main window's menus and toolbar buttons back on when this form closes. Any failure
    ''' is ignored.
    ''' </summary>
    Private Sub enableMenus()
        Try
            Main.mnuSitemapIndex.Enabled = True
            Main.mnuExisting.Enabled = True

            Main.ProcessesToolMenu.Enabled = True
            Main.ToolsMenu.Enabled = True
            Main.HelpMenu.Enabled = True

            Main.mnuExit.Enabled = True

            Main.ToolStripButtonComplete.Enabled = True
            Main.ToolStripButtonDefault.Enabled = True
            Main.ToolStripButtonIncomplete.Enabled = True
            Main.ToolStripButtonIndex.Enabled = True
            Main.ToolStripButtonHelp.Enabled = True
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Releases the crawler, then deletes the project folder if no crawl was ever started, and
    ''' finally restores the main window's menus.
    ''' </summary>
    Private Sub crawler_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        linkList.Clear()

        If Not (linkCrawler Is Nothing) Then
            linkCrawler.close()
            linkCrawler = Nothing
        End If
        ' A paused crawl is stopped, or its suspended thread would keep the program from ending.
        ' Its events were let go with linkCrawler, so the page it was fetching isn't written.
        If th IsNot Nothing AndAlso (th.ThreadState And (System.Threading.ThreadState.Suspended Or System.Threading.ThreadState.SuspendRequested)) <> 0 Then th.Abort()
        ' Decremented on every close, whether or not a crawl thread was ever started.
        Globaldata.currentThreadCount -= 1

        If (playFlag = False) Then
            If (IO.Directory.Exists(configfilelocation)) Then
                Try
                    IO.Directory.Delete(configfilelocation, True)
                Catch ex As Exception
                End Try
            End If
        End If

        enableMenus()

    End Sub

    ''' <summary>
    ''' Columns 0 and 1 are the ones fillGrid writes into by index.
    ''' </summary>
    Private Sub createDataGrid()
        Try
            dgridResult.Columns.Add("Status", "Status")
            dgridResult.Columns.Add("Url", "Url")
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub
    ''' <summary>
    ''' Before a crawl starts, only Start and Exit are available. The form's Tag is appended to its
    ''' caption.
    ''' </summary>
    Private Sub Crawler_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Interval = 1000
        Me.Text &= "     " & Me.Tag
        btnStart.Enabled = True
        btnPause.Enabled = False
        btnResume.Enabled = False
        btnAbort.Enabled = False
        btnExit.Enabled = True
    End Sub

    ''' <summary>
    ''' The buttons are switched first, so Start cannot launch a second thread. Exit stays disabled
    ''' until the crawl ends or is paused or aborted.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        If baseUri = "" Then
            Return
        End If
        btnStart.Enabled = False
        btnPause.Enabled = True
        btnResume.Enabled = False
        btnAbort.Enabled = True
        btnExit.Enabled = False
        Timer1.Start()

        playFlag = True
        '//starts the process in different thread
        th = New Thread(AddressOf start)
        th.Start()
    End Sub

    ''' <summary>
    ''' Suspends the crawl thread, stops the display timer, then stores the current link in
    ''' statusxml.xml and the not-yet-processed addresses in unprocessed.txt. If currentLink is past
    ''' the end of linkList, indexing it throws, and the error is logged.
    ''' </summary>
    Private Sub btnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPause.Click
        Try
            btnStart.Enabled = False
            btnPause.Enabled = False
            btnResume.Enabled = True
            btnAbort.Enabled = True
            btnExit.Enabled = True
            ' A thread blocked in a download reports WaitSleepJoin rather than Running, and is
            ' suspended too, once the download returns.
            If th.IsAlive Then
                th.Suspend()
            End If

            Timer1.Stop()

            ' linknum is currentLink, so the saved record points at the page that was being
            ' crawled, which is written again at the head of unprocessed.txt.
            saveStatus(linkList(currentLink).ToString, "Paused", currentLink)

            saveUnProcessedLinks()
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Resumes the thread only when it is suspended or about to be. Calling Resume on a thread in
    ''' any other state throws ThreadStateException.
    ''' </summary>
    Private Sub btnResume_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResume.Click
        Try
            btnStart.Enabled = False
            btnPause.Enabled = True
            btnResume.Enabled = False
            btnAbort.Enabled = True
            btnExit.Enabled = False

            Timer1.Start()
            If (th.ThreadState And (ThreadState.Suspended Or ThreadState.SuspendRequested)) <> 0 Then
                th.Resume()
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Asks for confirmation, with No as the default button. The thread is not stopped directly:
    ''' the page in progress completes, then processDone sees the flag and schedules nothing more.
    ''' </summary>
    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        Try
            Dim answer As Integer = 0
            answer = MessageBox.Show("Are you sure to Abort !!!", "Abort ", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            ' MessageBox.Show returns a DialogResult, and DialogResult.Yes has the same value as
            ' vbYes, so the comparison holds.
            If (answer = vbYes) = True Then
                ' The status is saved only while currentLink is a valid index. After the crawl has
                ' run past the end of the list, nothing is recorded.
                If linkList.Count > 0 AndAlso currentLink < linkList.Count Then
                    saveStatus(linkList(currentLink).ToString, "Aborted", currentLink)
                End If
                flagThreadAborted = True
                btnPause.Enabled = False
                btnResume.Enabled = False
                btnAbort.Enabled = False
                btnExit.Enabled = True
            End If

        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs every second (Interval 1000) while the crawl is active. Label1 shows totalLinkFound +
    ''' 1, counting the start page. For example, 12 links found on the pages so far shows 13.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            If currentLink = 0 Then
                Label1.Text = "Processing...."
                Label2.Text = "Currently Processing Link " + baseUri
                fillGrid()
            Else
                Label1.Text = "Total Links Processed " + (totalLinkFound + 1).ToString
                If Not linkList Is Nothing Then
                    ' currentLink - 1 is the last page whose processing finished and advanced the
                    ' index. currentLink is at least 1 in this branch.
                    Label2.Text = "Currently Processing Link " + linkList(currentLink - 1).ToString
                    fillGrid()
                End If
            End If

            If Not linkList Is Nothing Then
                Label4.Text = "Unique Links Found  " & linkList.Count
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters. sitemap.xml, sitemap.html and keytag.xml must exist before the crawl
    ''' because each page loads and appends to them. Only after startCrawlLink returns are the
    ''' urlset header rewritten, the status entry removed, the job recorded, the files uploaded and
    ''' the ping sent. An exception in any step skips all later ones and is logged.
    ''' </summary>
    Private Sub start()
        Try
            createSitemap()

            If ishtmlsitemap Then
                createHtmlSitemap()
                createTagDetails()
            End If
            startCrawlLink()
            ' Shown from the crawl thread, with the form passed as owner.
            MessageBox.Show(Me, "Done", "New Process " + projecttitle)

            changeUrlset()
            Timer1.Stop()

            removeCrawlStatus()
            finishedJob()

            uploadfile()

            If autoping Then
                sendping()
            End If
            enableExitBtn()
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Reads sitemap.xml as text and replaces the bare declaration and the bare urlset tag with
    ''' ones that carry the UTF-8 encoding and the sitemap schema namespace. The declaration made by
    ''' createSitemap has no encoding or standalone, so it is saved exactly as the first search
    ''' text. Both replacements lengthen the text, so writing over it with OpenWrite leaves no old
    ''' bytes at the end.
    ''' </summary>
    Private Sub changeUrlset()
        Try
            Dim reader As StreamReader = New IO.StreamReader(File.OpenRead(configfilelocation + "\sitemap.xml"))
            Dim strxml As String = ""
            strxml = reader.ReadToEnd()
            reader.Close()
            reader.Dispose()

            strxml = strxml.Replace("<?xml version=""1.0""?>", "<?xml version=""1.0"" encoding=""UTF-8""?>")
            strxml = strxml.Replace("<urlset>", "<urlset xmlns=""http://www.google.com/schemas/sitemap/0.84"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.google.com/schemas/sitemap/0.84 http://www.google.com/schemas/sitemap/0.84/sitemap.xsd"">")

            Dim writer As StreamWriter = New IO.StreamWriter(File.OpenWrite(configfilelocation + "\sitemap.xml"))
            writer.Write(strxml)
            writer.Close()
            writer.Dispose()
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Called from the crawl thread at the end of start. Invoke re-enters this same method on the
    ''' form's thread, where the buttons can be changed.
    ''' </summary>
    Private Sub enableExitBtn()
        Try
            If btnExit.InvokeRequired Then
                Dim d As New enableExitButton(AddressOf enableExitBtn)
                Me.Invoke(d, New Object() {})
            Else
                btnExit.Enabled = True
                btnPause.Enabled = False
                btnAbort.Enabled = False
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Grows the grid only by rows not yet shown, one per linkList index below currentLink. For
    ''' example, with 3 rows and currentLink 5, indices 3 and 4 are added. Addresses that check
    ''' skipped are also marked Processed. At index 0 a single row for the base address is added,
    ''' once.
    ''' </summary>
    Private Sub fillGrid()
        Try
            If currentLink > 0 Then
                If dgridResult.Rows.Count < currentLink Then
                    Dim i As Int32 = 0
                    For i = dgridResult.Rows.Count To currentLink - 1
                        Dim row As New DataGridViewRow
                        row.CreateCells(dgridResult)
                        row.Cells(0).Value = "Processed"
                        row.Cells(1).Value = linkList(i).ToString
                        dgridResult.Rows.Add(row)
                    Next
                End If

            Else
                If currentLink = 0 And dgridResult.Rows.Count = 0 Then
                    Dim row As New DataGridViewRow
                    row.CreateCells(dgridResult)
                    row.Cells(0).Value = "Processed"
                    row.Cells(1).Value = baseUri
                    dgridResult.Rows.Add(row)
                End If
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Seeds linkList with the start address and copies the settings into linkCrawler. robots.txt
    ''' is read before the first page so that its Disallow entries are in place when that page's
    ''' links are filtered. SetUri is assigned last, after every option, because assigning it hands
    ''' linkCrawler its page.
    ''' </summary>
    Private Sub startCrawlLink()
        Try
            startingUri = New Uri(baseUri)
            linkList.Add(startingUri)
            ' Without the HTML sitemap, links are written when found, and nothing finds this one.
            If Not ishtmlsitemap Then saveProcessedLinks(startingUri.ToString)
            linkCount += 1
            linkCrawler.SetPageTitle = Me.PageTitle
            linkCrawler.SetTotalChars = Me.totalChars
            linkCrawler.AddKeywordToPageTitle = Me.useKeysWithTitle
            ' Keywords are passed on only when some text was given, so an empty setting never
            ' becomes a one-item list containing an empty string.
            If htmlkeywords.Trim.Length > 0 Then
                linkCrawler.Keywords = htmlkeywords.Split(","c)
            End If
            linkCrawler.createHtmlPage = ishtmlsitemap
            linkCrawler.useQueryString = useQuery
            linkCrawler.robotsNoFollow = nofollow
            linkCrawler.useMetaTags = useMeta
            linkCrawler.SetTimeout = timeOut
            linkCrawler.SetLogFileLocation = configfilelocation
            If robots Then
                getRobot()
            End If
            linkCrawler.SetUri = baseUri

        Catch ex As Exception
            log.write("Exception inside start2  " + ex.Message, configfilelocation)

        End Try
    End Sub

    ''' <summary>
    ''' robots.txt is resolved relative to the starting address, so a start page inside /dir/ reads
    ''' /dir/robots.txt. A null or empty download skips all parsing.
    ''' </summary>
    Private Sub getRobot()
        Try
            Dim robotslink As Uri = New Uri(startingUri, "robots.txt")
            Dim strrobot As String = linkCrawler.Download(robotslink.ToString)
            If (Not (strrobot Is Nothing)) AndAlso (Not (strrobot Is String.Empty)) Then
                Dim blnrobot As Boolean = False
                Dim mc As MatchCollection
                ' With ExplicitCapture only the named groups are captured, so Groups(2) is the "i"
                ' group, the text after the colon. Only the first User-agent line is examined. It
                ' applies when it contains "*" anywhere, or equals, once trimmed, the user agent
                ' that sendping sends.
                mc = Regex.Matches(strrobot, "(?<k>User-agent\s*:)(?<i>.*)", RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
                If mc.Count > 0 Then
                    If (mc(0).Groups(2).Value.IndexOf("*") > -1) Then
                        blnrobot = True
                    ElseIf (mc(0).Groups(2).Value.Trim = "Mozilla/6.0 (MSIE 6.0; Windows NT 5.1)") Then
                        blnrobot = True
                    End If
                End If

                If blnrobot Then
                    ' Every Disallow line in the file is taken, whatever group it belongs to. A
                    ' non-blank path is made absolute against startingUri; for example, "/tmp/"
                    ' becomes that host's /tmp/ address. chkUnwantedUri then rejects any address
                    ' that contains it. Assigning through the indexer replaces a repeated entry
                    ' instead of throwing, as Add would.
                    mc = Regex.Matches(strrobot, "(?<k>Disallow\s*:)(?<i>.*)", RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
                    If mc.Count > 0 Then
                        Dim i As Int32 = 0
                        For i = 0 To mc.Count - 1
                            If mc(i).Groups(2).Value.Trim <> "" Then
                                Dim disallowedUri As Uri = New Uri(startingUri, mc(i).Groups(2).Value)
                                hstblUnwantedLink(disallowedUri.ToString) = disallowedUri.ToString
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            log.write("inside robots.txt " + ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Errors that linkCrawler reports are only logged, and crawling carries on.
    ''' </summary>
    Private Sub linkCrawler_errorOccur(ByVal err As System.Exception) Handles linkCrawler.errorOccur
        log.write(err.Message, configfilelocation)
    End Sub

    ''' <summary>
    ''' With the HTML sitemap on, the page at currentLink is written to sitemap.xml only now, after
    ''' it was fetched, and gets its HTML row and keyword details. The page's links are stored
    ''' before the nofollow test, so they are kept even when that page ends the crawl.
    ''' </summary>
    Private Sub linkCrawler_linkExtracted(ByVal objurl As urlClass) Handles linkCrawler.linkExtracted
        Try
            If ishtmlsitemap Then
                saveProcessedLinks(linkList(currentLink).ToString)
                saveHtmlSitemap(objurl.Url, objurl.Title, objurl.Description)
                saveKeyTagDetails(objurl)
            End If

            extractedLinks = objurl.linkLocal

            storeLinkToArrayList(extractedLinks)

            ' A nofollow page stops the whole crawl after this page, not just the following of its
            ' own links.
            If nofollow AndAlso (objurl.RobotFollowOK = False) Then
                flagThreadAborted = True
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' If the abort flag is set, currentLink is not advanced and no further link is handed to
    ''' linkCrawler, so the crawl stops after the current page. Links for which check returns True
    ''' are skipped without being fetched, and written to sitemap.xml here with the HTML sitemap on
    ''' (without it they were written when found). When no links remain, or
    ''' checkLink_Count says Max. links is reached, nothing more is scheduled.
    ''' </summary>
    Private Sub linkCrawler_processDone(ByVal result As Integer) Handles linkCrawler.processDone
        Try
            If flagThreadAborted Then
                Return
            End If

            ' Example: for linkList [A, B, C.pdf, D] with ".pdf" unwanted, after B (index 1) the
            ' index becomes 2. check skips C.pdf and moves to 3, and D is handed to linkCrawler.
            currentLink += 1
            While (linkList.Count > currentLink)
                If Not check(linkList(currentLink)) Then

                    Exit While
                Else

                    ' Skipped addresses reach sitemap.xml here only with the HTML sitemap on.
                    ' Without it they were written when found.
                    If ishtmlsitemap Then saveProcessedLinks(linkList(currentLink).ToString)
                    currentLink += 1
                End If
            End While

            ' Handing the next address to linkCrawler keeps the crawl going one page at a time,
            ' driven by this event.
            If linkList.Count > currentLink AndAlso Not checkLink_Count() Then
                linkCount += 1
                linkCrawler.SetUri = linkList(currentLink).ToString
                Return
            End If
        Catch ex As Exception
            log.write("Exception in processdone " + ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' True once currentLink reaches totalLinksToCrawl. Skipped entries advance the index too, so
    ''' with a limit of 50 at most 50 pages are fetched, and fewer if some were skipped. A limit of
    ''' 0 or less stops after the start page.
    ''' </summary>
    Private Function checkLink_Count() As Boolean
        If currentLink >= totalLinksToCrawl Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Each link is made absolute against startingUri, not against the page it came from. The link
    ''' is then filtered by chkUnwantedUri and appended only if an equal Uri is not already in the
    ''' list; Contains is a linear search. A link the Uri constructor rejects throws, and the inner
    ''' Catch skips just that link.
    ''' </summary>
    Private Sub storeLinkToArrayList(ByVal extractedLinks As ArrayList)
        Try
            If Not extractedLinks Is Nothing Then
                totalLinkFound = totalLinkFound + extractedLinks.Count
                For Each extractedLink In extractedLinks
                    Try

                        currentUri = New Uri(startingUri, extractedLink.ToString)
                        If Not chkUnwantedUri(currentUri.ToString) Then
                            If Not linkList.Contains(currentUri) Then
                                linkList.Add(currentUri)
                                If Not ishtmlsitemap Then
                                    ' Without the HTML sitemap, each new address is written to
                                    ' sitemap.xml the moment it is found, before it is fetched.
                                    saveProcessedLinks(currentUri.ToString)

                                End If
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                Next
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' True means skip: the address ends with an unwanted suffix, or its host differs from the
    ''' start host. The suffix is tested against the whole address, so ".pdf" matches "/a.pdf" but
    ''' not "/a.pdf?x=1".
    ''' </summary>
    Private Function check(ByVal uri As Uri) As Boolean
        Dim blnResult As Boolean = False
        Try
            If Not hstblUnwantedLinkExt Is Nothing Then
                If hstblUnwantedLinkExt.Count > 0 Then
                    For Each key In hstblUnwantedLinkExt.Keys()
                        If uri.ToString.EndsWith(key.ToString) Then
                            blnResult = True
                            Exit For
                        End If
                    Next
                End If
            End If
            If Not uri.Host = startingUri.Host Then
                blnResult = True
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' The five XML entities are escaped first, and then EscapeUriString percent-encodes characters
    ''' such as spaces. EscapeUriString leaves "&amp;" and ";" as they are, so the entities survive.
    ''' For example, "a b&amp;c" becomes "a%20b&amp;amp;c". The result goes into InnerXml, so it
    ''' must already be valid XML text.
    ''' </summary>
    Private Function entityEscape(ByVal strUrl As String) As String
        Dim strTemp As String = strUrl
        strTemp = strTemp.Replace("&", "&amp;")
        strTemp = strTemp.Replace("<", "&lt;")
        strTemp = strTemp.Replace(">", "&gt;")

        strTemp = strTemp.Replace("""", "&quot;")
        strTemp = strTemp.Replace("'", "&apos;")
        strTemp = System.Uri.EscapeUriString(strTemp)
        Return strTemp
    End Function

    ''' <summary>
    ''' True rejects the link: it is on another host while includeExternal is off, or it contains
    ''' any unwanted substring. A link that cannot be parsed throws, is logged, and returns False.
    ''' </summary>
    Public Function chkUnwantedUri(ByVal link As String) As Boolean
        Try
            Dim currentUri As Uri = New Uri(link)
            If startingUri.Host <> currentUri.Host AndAlso Not includeExternal Then
                Return True
            End If

            If Not hstblUnwantedLink Is Nothing Then
                If hstblUnwantedLink.Count > 0 Then
                    For Each path As String In hstblUnwantedLink.Keys
                        If link.IndexOf(path) > -1 Then
                            Return True
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Each project has one url entry, matched when projecttitle equals the stored startinglink.
    ''' If the file is missing, it is created with a new root.
    ''' </summary>
    Public Sub saveStatus(ByVal processedlink As String, ByVal statusText As String, ByVal linknum As Integer)
        Try
            Dim xml As New XmlDocument
            Dim root As XmlNode
            Dim declarationNode As XmlNode
            ' A new file gets a declaration and a root that is not yet attached. The root is
            ' attached by the AppendChild after the loop.
            If Not IO.File.Exists(Application.StartupPath & "\statusxml.xml") Then
                declarationNode = xml.CreateXmlDeclaration("1.0", "", "")
                xml.AppendChild(declarationNode)
                root = xml.CreateNode(XmlNodeType.Element, "root", "root", "")
            Else
                xml.Load(Application.StartupPath & "\statusxml.xml")
                root = xml.DocumentElement()
            End If
            Dim isNewEntry As Boolean = True
            If root.HasChildNodes Then
                Dim node As XmlNode
                For Each node In root.ChildNodes
                    If node.HasChildNodes Then
                        ' Every url child whose startinglink equals projecttitle is overwritten in
                        ' place. The numbers become text through VB's implicit conversion, and
                        ' totallinks is linkList.Count at this moment.
                        If projecttitle = node.Item("startinglink").InnerText Then
                            isNewEntry = False
                            node.Item("folderpath").InnerText = configfilelocation
                            node.Item("unprocessedlink").InnerText = processedlink
                            node.Item("status").InnerText = statusText
                            node.Item("linknumber").InnerText = linknum

                            node.Item("totallinks").InnerText = linkList.Count

                        End If
                    End If
                Next
            End If

            If isNewEntry Then
                Dim urlNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "url", "url", "")
                Dim startinglinkNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "startinglink", "startinglink", "")
                Dim folderNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "folderpath", "folderpath", "")
                Dim linkNumNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "linknumber", "linknumber", "")
                Dim unprocessedLinkNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "unprocessedlink", "unprocessedlink", "")
                Dim statusNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "status", "status", "")
                Dim totalLinksFoundNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "totallinks", "totallinks", "")

                startinglinkNode.InnerText = projecttitle
                folderNode.InnerText = configfilelocation
                unprocessedLinkNode.InnerText = processedlink
                statusNode.InnerText = statusText

                linkNumNode.InnerText = linknum
                totalLinksFoundNode.InnerText = linkList.Count

                urlNode.AppendChild(startinglinkNode)
                urlNode.AppendChild(folderNode)
                urlNode.AppendChild(unprocessedLinkNode)
                urlNode.AppendChild(statusNode)
                urlNode.AppendChild(linkNumNode)
                urlNode.AppendChild(totalLinksFoundNode)

                root.AppendChild(urlNode)
            End If

            ' A loaded root is already the document element, and appending an existing child only
            ' moves it, so the document is unchanged. A new root is attached here.
            xml.AppendChild(root)
            xml.Save(Application.StartupPath & "\statusxml.xml")
            xml = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Writes every linkList entry from currentLink to the end, one per line, starting with the
    ''' page in progress. FileMode.Create truncates, so each pause replaces the earlier list.
    ''' </summary>
    Public Sub saveUnProcessedLinks()
        Try
            Dim i As Int32
            Dim strLink As String = String.Empty
            For i = currentLink To linkList.Count - 1
                strLink += linkList(i).ToString & vbNewLine
            Next
            Dim writer As StreamWriter = New IO.StreamWriter(File.Open(configfilelocation + "\unprocessed.txt", FileMode.Create))
            writer.Write(strLink)
            writer.Close()
            writer.Dispose()
            writer = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites any earlier sitemap.xml with a declaration and an empty urlset, so each run
    ''' starts with no entries.
    ''' </summary>
    Private Sub createSitemap()
        Try
            Dim xml As New XmlDocument
            Dim declarationNode As XmlNode = xml.CreateXmlDeclaration("1.0", "", "")


            xml.AppendChild(declarationNode)

            Dim root As XmlNode = xml.CreateNode(XmlNodeType.Element, "urlset", "urlset", "")
            xml.AppendChild(root)
            xml.Save(configfilelocation + "\sitemap.xml")
            xml = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the whole sitemap.xml, appends one url entry with loc, lastmod, changefreq and
    ''' priority, and saves it again, so the cost of each call grows with the file. The same address
    ''' can be written twice; nothing here checks for it.
    ''' </summary>
    Private Sub saveProcessedLinks(ByVal link As String)
        Try
            Dim xml As New XmlDocument
            xml.Load(configfilelocation + "\sitemap.xml")
            Dim root As XmlNode
            root = xml.DocumentElement()

            Dim urlNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "url", "url", "")
            Dim loc As XmlNode = xml.CreateNode(XmlNodeType.Element, "loc", "loc", "")
            Dim lastmod As XmlNode = xml.CreateNode(XmlNodeType.Element, "lastmod", "lastmod", "")
            Dim changefreq As XmlNode = xml.CreateNode(XmlNodeType.Element, "changefreq", "changefreq", "")
            Dim priority As XmlNode = xml.CreateNode(XmlNodeType.Element, "priority", "priority", "")
            ' InnerXml, because entityEscape has already escaped the text. InnerText would escape
            ' "&amp;" a second time.
            loc.InnerXml = entityEscape(link)

            lastmod.InnerText = Me.modDate
            changefreq.InnerText = Me.freq
            priority.InnerText = Me.linkPriority

            urlNode.AppendChild(loc)
            urlNode.AppendChild(lastmod)
            urlNode.AppendChild(changefreq)
            urlNode.AppendChild(priority)

            root.AppendChild(urlNode)

            xml.AppendChild(root)
            xml.Save(configfilelocation + "\sitemap.xml")
            xml = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)

        End Try
    End Sub

    ''' <summary>
    ''' Starts keytag.xml empty on each run. saveKeyTagDetails then groups entries under it by
    ''' keyword.
    ''' </summary>
    Private Sub createTagDetails()
        Try
            Dim xml As New XmlDocument
            Dim declarationNode As XmlNode = xml.CreateXmlDeclaration("1.0", "", "")


            xml.AppendChild(declarationNode)

            Dim root As XmlNode = xml.CreateNode(XmlNodeType.Element, "root", "root", "")
            xml.AppendChild(root)
            xml.Save(configfilelocation + "\keytag.xml")
            xml = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first direct keyword child of root whose key attribute equals key exactly
    ''' (case-sensitive), or Nothing when there is none.
    ''' </summary>
    Private Function findKeywordNode(ByVal root As XmlNode, ByVal key As String) As XmlNode
        For Each child As XmlNode In root.SelectNodes("keyword")
            If child.Attributes("key") IsNot Nothing AndAlso child.Attributes("key").Value = key Then
                Return child
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' For each keyword count of the page, builds a keytag element (the page address, the counts
    ''' per tag kind, and the page size) and files it under the keyword element with a matching key,
    ''' creating that element the first time. The file is loaded and saved once per page.
    ''' </summary>
    Private Sub saveKeyTagDetails(ByVal objurl As urlClass)
        Try
            If Not objurl.tagCountList Is Nothing Then
                Dim xml As New XmlDocument
                xml.Load(configfilelocation + "\keytag.xml")
                Dim root As XmlNode
                root = xml.DocumentElement()
                Dim tagcntDet As htmlTagCount
                For Each tagcntDet In objurl.tagCountList
                    Dim node As XmlNode = xml.CreateNode(XmlNodeType.Element, "keytag", "keytag", "")
                    Dim loc As XmlNode = xml.CreateNode(XmlNodeType.Element, "loc", "loc", "")
                    Dim titleNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "title", "title", "")
                    Dim boldNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "bold", "bold", "")
                    Dim italicNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "italic", "italic", "")
                    Dim heading1Node As XmlNode = xml.CreateNode(XmlNodeType.Element, "H1", "H1", "")
                    Dim heading2Node As XmlNode = xml.CreateNode(XmlNodeType.Element, "H2", "H2", "")
                    Dim heading3Node As XmlNode = xml.CreateNode(XmlNodeType.Element, "H3", "H3", "")
                    Dim heading4Node As XmlNode = xml.CreateNode(XmlNodeType.Element, "H4", "H4", "")
                    Dim heading5Node As XmlNode = xml.CreateNode(XmlNodeType.Element, "H5", "H5", "")
                    Dim heading6Node As XmlNode = xml.CreateNode(XmlNodeType.Element, "H6", "H6", "")
                    Dim otherNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "other", "other", "")
                    Dim pageSizeNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "pagesize", "pagesize", "")

                    Dim strkey As String = tagcntDet.keyword
                    loc.InnerText = objurl.Url
                    titleNode.InnerText = tagcntDet.title
                    boldNode.InnerText = tagcntDet.bold
                    italicNode.InnerText = tagcntDet.italic
                    heading1Node.InnerText = tagcntDet.h1
                    heading2Node.InnerText = tagcntDet.h2
                    heading3Node.InnerText = tagcntDet.h3
                    heading4Node.InnerText = tagcntDet.h4
                    heading5Node.InnerText = tagcntDet.h5
                    heading6Node.InnerText = tagcntDet.h6
                    otherNode.InnerText = tagcntDet.other
                    pageSizeNode.InnerText = objurl.Size

                    node.AppendChild(loc)
                    node.AppendChild(titleNode)
                    node.AppendChild(boldNode)
                    node.AppendChild(italicNode)
                    node.AppendChild(heading1Node)
                    node.AppendChild(heading2Node)
                    node.AppendChild(heading3Node)
                    node.AppendChild(heading4Node)
                    node.AppendChild(heading5Node)
                    node.AppendChild(heading6Node)
                    node.AppendChild(otherNode)
                    node.AppendChild(pageSizeNode)


                    Dim keywordNode As XmlNode = findKeywordNode(root, strkey)
                    If Not keywordNode Is Nothing Then
                        keywordNode.AppendChild(node)

                        ' The group is already a child of root, so this moves it to the end.
                        ' Groups end up ordered by their latest addition.
                        root.AppendChild(keywordNode)
                    Else
                        Dim newKeywordNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "keyword", "keyword", "")
                        Dim attKey As XmlAttribute = xml.CreateAttribute("key")
                        attKey.Value = strkey
                        newKeywordNode.Attributes.Append(attKey)
                        newKeywordNode.AppendChild(node)
                        root.AppendChild(newKeywordNode)
                    End If

                Next
                xml.AppendChild(root)
                xml.Save(configfilelocation + "\keytag.xml")
                xml = Nothing
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as createTagDetails, but for keysearch.xml.
    ''' </summary>
    Private Sub createSearchDetails()
        Try
            Dim xml As New XmlDocument
            Dim declarationNode As XmlNode = xml.CreateXmlDeclaration("1.0", "", "")


            xml.AppendChild(declarationNode)

            Dim root As XmlNode = xml.CreateNode(XmlNodeType.Element, "root", "root", "")
            xml.AppendChild(root)
            xml.Save(configfilelocation + "\keysearch.xml")
            xml = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one entry per keydescList item. writeSearchDetail reloads and saves keysearch.xml for
    ''' each one.
    ''' </summary>
    Private Sub saveSearchDetails(ByVal objurl As urlClass)
        Try
            If Not objurl.keydescList Is Nothing Then
                Dim keydescItem As keyDesc
                For Each keydescItem In objurl.keydescList
                    writeSearchDetail(objurl.Title, keydescItem.key, keydescItem.desc, objurl.Url, objurl.Size.ToString)
                Next
            End If

        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Files a key element (title, description, url and size) under the keyword element for key,
    ''' grouped the same way as in saveKeyTagDetails, including moving an existing group to the end.
    ''' </summary>
    Private Sub writeSearchDetail(ByVal pageTitleText As String, ByVal key As String, ByVal desc As String, ByVal link As String, ByVal pagesize As String)
        Try
            Dim xml As New XmlDocument
            xml.Load(configfilelocation + "\keysearch.xml")
            Dim root As XmlNode
            root = xml.DocumentElement()

            Dim node As XmlNode = xml.CreateNode(XmlNodeType.Element, "key", "key", "")
            Dim titleNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "title", "title", "")
            Dim descriptionNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "description", "description", "")
            Dim urlNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "url", "url", "")
            Dim sizeNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "size", "size", "")

            titleNode.InnerText = pageTitleText
            descriptionNode.InnerText = desc
            urlNode.InnerText = link
            sizeNode.InnerText = pagesize

            node.AppendChild(titleNode)
            node.AppendChild(descriptionNode)
            node.AppendChild(urlNode)
            node.AppendChild(sizeNode)


            Dim keywordNode As XmlNode = findKeywordNode(root, key)
            If Not keywordNode Is Nothing Then
                keywordNode.AppendChild(node)

                root.AppendChild(keywordNode)
            Else
                Dim newKeywordNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "keyword", "keyword", "")
                Dim attKey As XmlAttribute = xml.CreateAttribute("key")
                attKey.Value = key
                newKeywordNode.Attributes.Append(attKey)
                newKeywordNode.AppendChild(node)
                root.AppendChild(newKeywordNode)
            End If

            xml.AppendChild(root)
            xml.Save(configfilelocation + "\keysearch.xml")
            xml = Nothing

        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Drops this project's statusxml.xml entry once the crawl has run to its end in start. If the
    ''' file is missing, nothing happens.
    ''' </summary>
    Private Sub removeCrawlStatus()
        Try
            Dim xml As New XmlDocument
            If IO.File.Exists(Application.StartupPath & "\statusxml.xml") Then
                xml.Load(Application.StartupPath & "\statusxml.xml")
                Dim root As XmlNode
                root = xml.DocumentElement()
                If root.HasChildNodes Then
                    Dim node As XmlNode = Nothing
                    For Each node In root.ChildNodes
                        If node.HasChildNodes Then
                            ' The match is the same rule used by saveStatus.
                            If projecttitle = node.Item("startinglink").InnerText Then
                                root.RemoveChild(node)

                            End If
                        End If
                    Next
                End If
                xml.Save(Application.StartupPath & "\statusxml.xml")
            End If
            xml = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Appends urlText to urls.txt, creating the file if needed. A line break is written only
    ''' between entries, so the file never ends with one.
    ''' </summary>
    Private Sub createUrlOnly(ByVal urlText As String)
        Dim strTxtFileName As String = configfilelocation + "\urls.txt"
        Try

            If Not File.Exists(strTxtFileName) Then
                File.Create(strTxtFileName).Close()
            End If
            Dim reader As StreamReader = New StreamReader(strTxtFileName)
            Dim str As String = reader.ReadToEnd
            reader.Close()
            reader = Nothing
            If str <> "" Then
                str += vbNewLine
            End If
            str += urlText
            Dim writer As StreamWriter = New StreamWriter(strTxtFileName)
            writer.Write(str)
            writer.Close()
            writer = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try


    End Sub

    ''' <summary>
    ''' Appends one record per finished run to finishedjobs.xml in the application folder, creating
    ''' the file with a new root the first time. totallinks stores currentLink, the index reached,
    ''' not linkList.Count. The date is in the current culture's format.
    ''' </summary>
    Private Sub finishedJob()
        Try
            Dim xml As New XmlDocument
            Dim root As XmlNode
            Dim declarationNode As XmlNode
            If Not IO.File.Exists(Application.StartupPath & "\finishedjobs.xml") Then
                declarationNode = xml.CreateXmlDeclaration("1.0", "", "")
                xml.AppendChild(declarationNode)
                root = xml.CreateNode(XmlNodeType.Element, "root", "root", "")
            Else
                xml.Load(Application.StartupPath & "\finishedjobs.xml")
                root = xml.DocumentElement()
            End If

            Dim urlNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "url", "url", "")
            Dim startinglinkNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "startinglink", "startinglink", "")
            Dim folderNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "folderpath", "folderpath", "")
            Dim creationdateNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "creationdate", "creationdate", "")
            Dim totallinksNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "totallinks", "totallinks", "")
            Dim startingUriNode As XmlNode = xml.CreateNode(XmlNodeType.Element, "startingUri", "startingUri", "")

            startinglinkNode.InnerText = projecttitle
            folderNode.InnerText = configfilelocation
            creationdateNode.InnerText = Date.Now.ToString
            totallinksNode.InnerText = currentLink.ToString
            startingUriNode.InnerText = baseUri

            urlNode.AppendChild(startinglinkNode)
            urlNode.AppendChild(folderNode)
            urlNode.AppendChild(creationdateNode)
            urlNode.AppendChild(totallinksNode)
            urlNode.AppendChild(startingUriNode)

            root.AppendChild(urlNode)
            xml.AppendChild(root)
            xml.Save(Application.StartupPath & "\finishedjobs.xml")
            xml = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' An existing sitemap.html is kept, so rows from an earlier run stay. A new file is left
    ''' empty, and saveHtmlSitemap fills in the page skeleton on its first write.
    ''' </summary>
    Sub createHtmlSitemap()
        Try
            If Not File.Exists(configfilelocation + "\sitemap.html") Then
                File.Create(configfilelocation + "\sitemap.html").Close()
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a link row and a description row before the first "&lt;/table&gt;", with every value
    ''' HTML-encoded. A read failure is logged and handled like an empty file, which gets the
    ''' skeleton.
    ''' </summary>
    Sub saveHtmlSitemap(ByVal loc As String, ByVal title As String, ByVal description As String)
        Dim strHtml As String = ""
        Try
            Try
                Dim reader As StreamReader = New IO.StreamReader(File.OpenRead(configfilelocation + "\sitemap.html"))
                strHtml = reader.ReadToEnd()
                reader.Close()
                reader.Dispose()
                reader = Nothing
            Catch ex As Exception
                log.write(ex.Message, configfilelocation)
            End Try
            If strHtml = "" Then
                strHtml = "<html>" + vbNewLine + "<head>" + vbNewLine + "<title>" + WebUtility.HtmlEncode(projecttitle) + "</title>" + vbNewLine + "</head>" + vbNewLine + "<body>" + vbNewLine + "<table>" + vbNewLine + "</table>" + vbNewLine + "</body>" + vbNewLine + "</html>"
            End If
            strHtml = strHtml.Insert(strHtml.IndexOf("</table>"), "<tr><td><a href='" + WebUtility.HtmlEncode(loc) + "'>" + WebUtility.HtmlEncode(title.Trim) + "</a></td></tr>" + vbNewLine + "<tr><td>" + WebUtility.HtmlEncode(description.Trim) + "</td></tr>" + vbNewLine)
            ' OpenWrite does not truncate. The text only ever grows here (a row insert or the
            ' skeleton of a new file), so no stale tail is left behind.
            Dim writer As StreamWriter = New StreamWriter(File.OpenWrite(configfilelocation + "\sitemap.html"))
            writer.Write(strHtml)
            writer.Close()
            writer.Dispose()
            writer = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Builds fixed content as XML, starting from myfile.html in the application folder if present,
    ''' and saves it as sitemap.html in the project folder.
    ''' </summary>
    Sub writeSampleHtmlSitemap()
        Try
            Dim xml As New XmlDocument
            Dim rootNode As XmlNode
            If Not File.Exists(Application.StartupPath & "\myfile.html") Then
                Dim declarationNode As XmlNode = xml.CreateXmlDeclaration("1.0", "", "")
                xml.AppendChild(declarationNode)
                rootNode = xml.CreateNode(XmlNodeType.Element, "html", "html", "")
            Else
                xml.Load(Application.StartupPath & "\myfile.html")
                rootNode = xml.DocumentElement()
            End If
            Dim head As XmlNode = xml.CreateNode(XmlNodeType.Element, "head", "head", "")
            Dim title As XmlNode = xml.CreateNode(XmlNodeType.Element, "title", "title", "")
            Dim body As XmlNode = xml.CreateNode(XmlNodeType.Element, "body", "body", "")
            Dim p As XmlNode = xml.CreateNode(XmlNodeType.Element, "p", "p", "")
            Dim a As XmlNode = xml.CreateNode(XmlNodeType.Element, "a", "a", "")
            Dim br As XmlNode = xml.CreateNode(XmlNodeType.Element, "br", "br", "")
            Dim hrefAtt As XmlAttribute = xml.CreateAttribute("href")
            hrefAtt.Value = "http://www.abc.com"
            a.Attributes.Append(hrefAtt)

            title.InnerText = "new title"
            a.InnerText = "configFileLocation"
            br.InnerText = "processedlink description"

            head.AppendChild(title)
            p.AppendChild(a)
            p.AppendChild(br)
            body.AppendChild(p)
            rootNode.AppendChild(head)
            rootNode.AppendChild(body)
            xml.AppendChild(rootNode)
            xml.Save(configfilelocation + "\sitemap.html")
            xml = Nothing

        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' With FTP upload on, each of sitemap.xml and sitemap.html that exists is sent by its own
    ''' FtpClient, with the host, user and password trimmed.
    ''' </summary>
    Sub uploadfile()
        Try
            If isftpupload Then
                If File.Exists(configfilelocation + "\sitemap.xml") Then
                    Dim ftp As FtpClient = New FtpClient
                    ftp.uploadF(strhost.Trim, configfilelocation + "\sitemap.xml", struser.Trim, strpassword.Trim)
                    ftp = Nothing
                End If
                If File.Exists(configfilelocation + "\sitemap.html") Then
                    Dim ftp As FtpClient = New FtpClient
                    ftp.uploadF(strhost.Trim, configfilelocation + "\sitemap.html", struser.Trim, strpassword.Trim)
                    ftp = Nothing
                End If
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' The sitemap address is resolved relative to the starting address, so a start page in /dir/
    ''' gives /dir/sitemap.xml. EscapeDataString encodes it as a single query value, so ":" becomes
    ''' "%3A" and "/" becomes "%2F". Redirects are not followed. The response is closed unread, and
    ''' web errors are only logged.
    ''' </summary>
    Private Sub sendping()
        Try
            Dim sitemapuri As New Uri(startingUri, "sitemap.xml")
            Dim strsitemapurl As String = Uri.EscapeDataString(sitemapuri.ToString)

            Dim response As Net.HttpWebResponse = Nothing

            ' Create the HTTP request for the page.
            Dim request As HttpWebRequest = CType(WebRequest.Create("http://www.google.com/webmasters/sitemaps/ping?sitemap=" & strsitemapurl), HttpWebRequest)

            request.AllowAutoRedirect = False
            request.MaximumAutomaticRedirections = 1
            ' The same user agent string that getRobot looks for in robots.txt.
            request.UserAgent = "Mozilla/6.0 (MSIE 6.0; Windows NT 5.1)"
            request.KeepAlive = True
            request.Timeout = timeOut * 1000
            request.Method = "GET"

            Try
                response = request.GetResponse()
                response.Close()
                Return
            Catch ex As WebException
                log.write("Exception in ping " + ex.Message, configfilelocation)
                Return
            End Try
        Catch ex As Exception
            log.write("Exception in sendping " + ex.Message, configfilelocation)
            Return
        End Try
    End Sub

End Class
