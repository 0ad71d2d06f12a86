' Runs a site crawl from a Windows form on a background thread and writes the results into the
' project folder: always sitemap.xml, and with the HTML sitemap option also sitemap.html and
' keytag.xml. The constructor only stores options; btnStart_Click runs start on th, which creates
' the output files, configures linkCrawler and hands it the start address. From then on
' linkCrawler events drive the crawl: linkExtracted merges found links into linkList and records
' them, and processDone moves currentLink past rejected entries and hands on the next address. A
' one-second timer mirrors currentLink and linkList into the labels and grid. Pause and Abort
' record progress in the shared statusxml.xml, and after startCrawlLink returns, start finishes
' sitemap.xml, logs the job in finishedjobs.xml, and may upload and ping.
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Xml

Public Class oldcrawler

#Region " Fields declaration "
    ''' <summary>
    ''' Start address as typed; btnStart_Click does nothing while it is empty, and it also becomes
    ''' the first grid row and the startingUri text in finishedjobs.xml.
    ''' </summary>
    Private baseUri As String = ""
    ''' <summary>
    ''' Crawl queue of Uri objects with the start address at index 0; entries are only appended
    ''' during a crawl, and Contains, which compares Uri values, keeps duplicates out. 200 is only
    ''' the starting capacity.
    ''' </summary>
    Private linkList As New ArrayList(200)
    ''' <summary>
    ''' Index in linkList of the page currently handed to linkCrawler; fillGrid treats every entry
    ''' before it as processed, and it is saved as linknumber and, at the end, as totallinks in
    ''' finishedjobs.xml.
    ''' </summary>
    Private currentLink As Integer = 0
    ''' <summary>
    ''' Raw count of links reported by linkCrawler, duplicates and rejected ones included; the timer
    ''' shows it plus one for the start address.
    ''' </summary>
    Private totalLinkFound As Integer = 0
    ''' <summary>
    ''' In seconds: passed unchanged to linkCrawler.SetTimeout and multiplied by 1000 for the ping
    ''' request.
    ''' </summary>
    Private timeOut As Integer = 30
    Private startingUri As Uri
    Private currentUri As Uri
    ''' <summary>
    ''' Once True, processDone hands on no further links; Abort sets it, and so does a page that
    ''' forbids following while the nofollow option is on. It is never cleared.
    ''' </summary>
    Private flagThreadAborted As Boolean = False
    ''' <summary>
    ''' Keys are text fragments: chkUnwantedUri drops any link whose full address contains one.
    ''' Filled from the constructor list and, with the robots option, from Disallow rules as
    ''' absolute addresses; key and value are the same string.
    ''' </summary>
    Private hstblUnwantedLink As New Hashtable
    ''' <summary>
    ''' Keys are address endings: check stops the crawling of any queued link whose address ends
    ''' with one.
    ''' </summary>
    Private hstblUnwantedLinkExt As New Hashtable
    Private autoping As Boolean = False
    ''' <summary>
    ''' modDate, freq and linkPriority are written verbatim as lastmod, changefreq and priority of
    ''' every url entry in sitemap.xml.
    ''' </summary>
    Private modDate As String
    Private freq As String
    Private linkPriority As String
    ''' <summary>
    ''' Project folder: every output file and every log.write call uses it.
    ''' </summary>
    Dim configfilelocation As String = ""
    Dim includeExternal As Boolean = False
    ''' <summary>
    ''' Upper bound for currentLink, tested by checkLink_Count.
    ''' </summary>
    Dim totalLinksToCrawl As Integer
    ''' <summary>
    ''' Identifies this project's entry in statusxml.xml and finishedjobs.xml through the
    ''' startinglink element, and is the title of a new sitemap.html.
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
    ''' <summary>
    ''' htmlkeywords, totalChars, PageTitle, useKeysWithTitle and useMeta are only handed to
    ''' linkCrawler in startCrawlLink; htmlkeywords is split on commas there.
    ''' </summary>
    Private htmlkeywords As String = ""
    Private totalCols As Integer = 0
    Private totalChars As Integer = 0
    Private PageTitle As String = ""
    Private useKeysWithTitle As Boolean = False
    Private useMeta As Boolean = False
    ''' <summary>
    ''' Runs start and is created anew by the Start click; Pause suspends it while alive, Resume
    ''' resumes it only when suspended, and FormClosing aborts it only when suspended.
    ''' </summary>
    Friend WithEvents th As Threading.Thread
    ''' <summary>
    ''' Counts addresses handed to linkCrawler, the start address included.
    ''' </summary>
    Dim linkCount As Integer = 0
    ''' <summary>
    ''' Last linkLocal list received in linkExtracted.
    ''' </summary>
    Dim extractedLinks As ArrayList
    Dim enableExit As Boolean = False
    ''' <summary>
    ''' WithEvents wires errorOccur, linkExtracted and processDone to the handlers below; setting it
    ''' to Nothing in FormClosing detaches them.
    ''' </summary>
    Dim WithEvents linkCrawler As New AldaNia.crawlLink
    Private printStr As String = String.Empty
    Private printFlag As Boolean = False
    Private playFlag As Boolean = False
#End Region

    ''' <summary>
    ''' Only stores options and builds the two filter tables; nothing is downloaded until Start is
    ''' clicked.
    ''' </summary>
    Sub New(ByVal ishtmlsitemap As Boolean, ByVal isftpupload As Boolean, ByVal logfilelocation As String, ByVal title As String, ByVal baseurl As String, ByVal islocal As Boolean, ByVal domainname As String, _
           ByVal timeOut As Integer, ByVal totallink As Integer, ByVal includeExternal As Boolean, ByVal robots As Boolean, ByVal nofollow As Boolean, ByVal strFrequency As String, ByVal strPriority As String, ByVal strDate As String, _
           ByVal unwantedLinks As String, ByVal unwantedLinkExt As String, _
           ByVal strhost As String, ByVal struser As String, ByVal strpassword As String, ByVal strport As String, _
           ByVal keys As String, _
           ByVal totalCols As Integer, ByVal totalChars As Integer, _
           ByVal PageTitle As String, ByVal titlekeys As Boolean, ByVal strquery As Boolean, ByVal useMetaTags As Boolean, ByVal ping As Boolean)

        Me.ishtmlsitemap = ishtmlsitemap
        Me.isftpupload = isftpupload
        Me.projecttitle = title
        Me.baseUri = baseurl
        Me.includeExternal = includeExternal
        configfilelocation = logfilelocation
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

        Dim str, strext As String

        ' A list that is Nothing or only spaces leaves the table empty, so chkUnwantedUri then
        ' filters by host alone. Entries are trimmed and blank ones skipped: " /admin,
        ' ,/tmp,/admin" gives the keys "/admin" and "/tmp".
        If Not unwantedLinks Is Nothing Then
            If unwantedLinks.Trim.Length > 0 Then
                For Each str In unwantedLinks.Split(",".ToCharArray)
                    If str.Trim.Length > 0 Then
                        ' Hashtable.Add throws on a key already present, so this empty Catch turns
                        ' a repeated entry into a no-op.
                        Try
                            hstblUnwantedLink.Add(str.Trim, str.Trim)
                        Catch ex As Exception
                        End Try
                    End If
                Next
            End If
        End If
        If Not unwantedLinkExt Is Nothing Then
            If unwantedLinkExt.Trim.Length > 0 Then
                ' Same rules for endings, which check matches against the end of the whole
                ' address: ".pdf" matches a link ending in a.pdf but not one ending in a.pdf?x=1.
                For Each strext In unwantedLinkExt.Split(",".ToCharArray)
                    If strext.Trim.Length > 0 Then
                        Try
                            hstblUnwantedLinkExt.Add(strext.Trim, strext.Trim)
                        Catch ex As Exception
                        End Try
                    End If
                Next
            End If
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
        ' Controls are created only after every option is stored; nothing above reads a control.
        Me.InitializeComponent()
    End Sub

#Region "Private Methods"

    ''' <summary>
    ''' Turns the menus and toolbar buttons of Main back on; any exception is swallowed, so closing
    ''' this form is never stopped here.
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
    ''' linkCrawler is closed and released before currentThreadCount is decremented, and the main
    ''' menus are re-enabled for the next process.
    ''' </summary>
    Private Sub crawler_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        linkList.Clear()
        If Not linkCrawler Is Nothing Then
            linkCrawler.close()
            linkCrawler = Nothing
        End If
        ' A paused crawl is stopped, or its suspended thread would keep the program from ending.
        ' Its events were let go with linkCrawler, so the page it was fetching isn't written.
        If th IsNot Nothing AndAlso (th.ThreadState And (System.Threading.ThreadState.Suspended Or System.Threading.ThreadState.SuspendRequested)) <> 0 Then th.Abort()
        currentThreadCount -= 1
        enableMenus()
    End Sub

    ''' <summary>
    ''' fillGrid writes the status into cell 0 and the address into cell 1, so the columns must stay
    ''' in this order.
    ''' </summary>
    Private Sub createDataGrid()
        Try
            dgridResult.Columns.Add("Status", "Status")
            dgridResult.Columns.Add("Url", "Url")
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    Private Sub Crawler_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Timer1 ticks once a second when started. Only Start and Exit are usable until a crawl
        ' begins, and the Tag text is appended to the caption after five spaces.
        Me.Timer1.Interval = 1000
        Me.Text &= "     " & Me.Tag
        btnStart.Enabled = True
        btnPause.Enabled = False
        btnResume.Enabled = False
        btnAbort.Enabled = False
        btnExit.Enabled = True
    End Sub

    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStart.Click
        ' With an empty baseUri the click changes nothing. The timer starts before the thread so
        ' the labels update from the first second; nothing re-enables Start afterwards, so each
        ' form runs at most one crawl thread.
        If baseUri <> "" Then
            btnStart.Enabled = False
            btnPause.Enabled = True
            btnResume.Enabled = False
            btnAbort.Enabled = True
            btnExit.Enabled = False
            Timer1.Start()
            playFlag = True
            th = New System.Threading.Thread(AddressOf start)
            th.Start()
        End If

    End Sub

    ''' <summary>
    ''' Suspend is called on a live thread, also one blocked in a download. The link at currentLink and the remaining queue
    ''' are saved, so a later resume knows where it stopped.
    ''' </summary>
    Private Sub btnPause_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPause.Click
        Try
            ' Buttons switch first, so Resume and Abort stay usable even if the suspend or the
            ' saves below throw; any exception is logged.
            btnStart.Enabled = False
            btnPause.Enabled = False
            btnResume.Enabled = True
            btnAbort.Enabled = True
            btnExit.Enabled = True
            If th.IsAlive Then
                th.Suspend()
            End If
            ' The timer stops, so the labels and grid freeze at the paused position.
            Timer1.Stop()
            saveStatus(linkList(currentLink).ToString, "Paused", currentLink)
            saveUnProcessedLinks()
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    Private Sub btnResume_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnResume.Click
        Try
            btnStart.Enabled = False
            btnPause.Enabled = True
            btnResume.Enabled = False
            btnAbort.Enabled = True
            btnExit.Enabled = False
            Timer1.Start()
            ' ThreadState is a set of flags, so this And test catches both a finished suspend and
            ' one still pending; when the thread is not suspended, as after it has ended, only the
            ' timer and buttons change.
            If (th.ThreadState And (Threading.ThreadState.Suspended Or Threading.ThreadState.SuspendRequested)) <> 0 Then
                th.Resume()
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    Private Sub btnAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        Try
            Dim result As Integer = 0
            ' Button2, No, is the default, so pressing Enter keeps the crawl going.
            result = MessageBox.Show("Are you sure to Abort !!!", "Abort ", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If result = Windows.Forms.DialogResult.Yes Then
                ' The guard skips the status save once currentLink has run past the end of the
                ' queue, which happens after processDone has passed the last entry.
                If linkList.Count > 0 AndAlso currentLink < linkList.Count Then
                    saveStatus(linkList(currentLink).ToString, "Aborted", currentLink)
                End If
                ' The thread itself is not stopped here; only processDone reads the flag, so the
                ' page in progress is not cut short by this handler, but no further address is
                ' handed on.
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

    ''' <summary>
    ''' The project exists already, so its folder is kept even when no crawl was started.
    ''' </summary>
    Private Sub BtnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' At currentLink 0 the start address is still in progress; later the label shows the
            ' entry just before currentLink, so currentLink 4 shows index 3.
            If currentLink = 0 Then
                Label1.Text = "Processing...."
                Label2.Text = "Currently Processing Link " & baseUri
                fillGrid()
            Else
                ' totalLinkFound counts raw links found, so adding one includes the start address:
                ' with 12 links reported the label reads 13.
                Label1.Text = "Total Links Processed " & (totalLinkFound + 1).ToString

                If Not linkList Is Nothing Then

                    Label2.Text = "Currently Processing Link " & linkList(currentLink - 1).ToString
                    fillGrid()
                End If
            End If
            If Not linkList Is Nothing Then
                Label4.Text = "Unique Links Found  " & linkList.Count
            End If
        Catch ex As Exception
            log.write(ex.Message & ex.StackTrace, configfilelocation)
        End Try
    End Sub

    Private Sub start()
        ' The steps run in a fixed order: sitemap.xml must exist before any link is saved,
        ' sitemap.html and keytag.xml before linkExtracted writes to them, and changeUrlset runs
        ' only after startCrawlLink has returned. An exception in any step is logged and skips
        ' every later step, the Exit button included.
        Try
            createSitemap()

            If ishtmlsitemap = True Then
                createHtmlSitemap()
                createTagDetails()
            End If

            startCrawlLink()
            ' The remaining steps wait until this box is closed.
            MessageBox.Show(Me, "Done", "New Process " & projecttitle)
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
    ''' Finishes sitemap.xml by plain text replacement: the declaration gains encoding UTF-8 and the
    ''' urlset start tag gains the sitemap namespace and schema location. Both searches need the
    ''' exact text XmlDocument wrote, so a file already changed stays as it is, and an empty urlset,
    ''' saved as a self-closing tag, gets no namespace.
    ''' </summary>
    Private Sub changeUrlset()
        Dim strRead As System.IO.StreamReader
        Dim strWrite As System.IO.StreamWriter
        Try
            strRead = New System.IO.StreamReader(System.IO.File.OpenRead(configfilelocation & "\sitemap.xml"))
            Dim strdata As String = strRead.ReadToEnd
            strRead.Close()
            strRead.Dispose()
            strdata = strdata.Replace("<?xml version=""1.0""?>", "<?xml version=""1.0"" encoding=""UTF-8""?>")
            strdata = strdata.Replace("<urlset>", "<urlset xmlns=""http://www.google.com/schemas/sitemap/0.84"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.google.com/schemas/sitemap/0.84 http://www.google.com/schemas/sitemap/0.84/sitemap.xsd"">")
            ' File.OpenWrite does not truncate; the replacements only add characters, so the new
            ' text is at least as long as the old one and no old bytes remain at the end.
            strWrite = New System.IO.StreamWriter(System.IO.File.OpenWrite(configfilelocation & "\sitemap.xml"))
            strWrite.Write(strdata)
            strWrite.Close()
            strWrite.Dispose()
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    Public Delegate Sub enableExitButton()

    ''' <summary>
    ''' Called from th at the end of start: InvokeRequired is then True, so it runs itself again on
    ''' the UI thread through Invoke, which waits for it, and that second call takes the Else
    ''' branch.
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
    ''' Keeps one grid row for each linkList entry before currentLink, all marked Processed; rows
    ''' are only added, never removed or changed.
    ''' </summary>
    Private Sub fillGrid()
        Try
            If currentLink > 0 Then
                ' Continues from the current row count: with 2 rows and currentLink 5, rows for
                ' indices 2, 3 and 4 are added. The row added for baseUri at currentLink 0 stands
                ' for index 0, so it is not added again.
                If dgridResult.Rows.Count < currentLink Then

                    Dim rowIndex As Integer = 0
                    Dim dataGridRowObj As System.Windows.Forms.DataGridViewRow

                    For rowIndex = dgridResult.Rows.Count To currentLink - 1
                        dataGridRowObj = New System.Windows.Forms.DataGridViewRow
                        dataGridRowObj.CreateCells(dgridResult)
                        dataGridRowObj.Cells(0).Value = "Processed"
                        dataGridRowObj.Cells(1).Value = linkList(rowIndex).ToString
                        dgridResult.Rows.Add(dataGridRowObj)
                    Next
                End If
            ElseIf currentLink = 0 And dgridResult.Rows.Count = 0 Then
                Dim dataGridRowObj As System.Windows.Forms.DataGridViewRow
                dataGridRowObj = New System.Windows.Forms.DataGridViewRow
                dataGridRowObj.CreateCells(dgridResult)
                dataGridRowObj.Cells(0).Value = "Processed"
                dataGridRowObj.Cells(1).Value = baseUri
                dgridResult.Rows.Add(dataGridRowObj)
            End If

        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' The start address becomes index 0 of linkList. SetUri is what moves linkCrawler to a page, as
    ''' processDone also uses it, so it is assigned last, after every option and the robots
    ''' exclusions are in place.
    ''' </summary>
    Private Sub startCrawlLink()
        Try
            ' An invalid or relative baseUri makes New Uri throw; the exception is logged, nothing
            ' is queued and linkCrawler is never given an address.
            startingUri = New Uri(baseUri)

            linkList.Add(startingUri)
            ' Without the HTML sitemap, links are written when found, and nothing finds this one.
            If Not ishtmlsitemap Then saveProcessedLinks(startingUri.ToString)
            linkCount += 1
            linkCrawler.SetPageTitle = PageTitle
            linkCrawler.SetTotalChars = totalChars
            linkCrawler.AddKeywordToPageTitle = useKeysWithTitle
            ' Keywords are split on commas without trimming each part, so "a, b" gives "a" and "
            ' b".
            If htmlkeywords.Trim.Length > 0 Then
                linkCrawler.Keywords = htmlkeywords.Split(",".ToCharArray)
            End If
            linkCrawler.createHtmlPage = ishtmlsitemap
            linkCrawler.useQueryString = useQuery
            linkCrawler.robotsNoFollow = nofollow
            linkCrawler.useMetaTags = useMeta
            linkCrawler.SetTimeout = timeOut

            linkCrawler.SetLogFileLocation = configfilelocation
            ' getRobot runs before SetUri, so the Disallow rules are already in hstblUnwantedLink
            ' when the first page's links are filtered; it downloads through linkCrawler after
            ' SetTimeout has been set.
            If robots Then

                getRobot()
            End If
            linkCrawler.SetUri = baseUri

        Catch ex As Exception
            log.write("Exception inside start2  " & ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Reads robots.txt into hstblUnwantedLink. Any failure, from the download to a rule that can't
    ''' be parsed, is logged and ends the reading, keeping the rules added so far.
    ''' </summary>
    Private Sub getRobot()
        Try
            ' Resolved relative to the start address's folder, not always the site root: a start
            ' address ending in /dir/page.html asks for /dir/robots.txt.
            Dim robotsUri As Uri = New Uri(startingUri, "robots.txt")
            Dim robotContent As String = linkCrawler.Download(robotsUri.ToString)
            ' Without content, no rules are added.
            If Not robotContent Is Nothing AndAlso robotContent IsNot String.Empty Then
                Dim m As MatchCollection
                Dim i As Integer
                Dim isForThis As Boolean = False
                ' With ExplicitCapture, only the named groups k and i are numbered, as 1 and 2, so
                ' Groups(2) holds the text after the colon. Only the first User-agent line decides
                ' whether the rules apply: it must contain "*" or equal, once trimmed, the agent
                ' string sendping sends.
                m = Regex.Matches(robotContent, "(?<k>User-agent\s*:)(?<i>.*)", RegexOptions.Multiline Or _
                                  RegexOptions.IgnoreCase Or RegexOptions.ExplicitCapture)
                If m.Count > 0 Then
                    If m(0).Groups(2).Value.IndexOf("*") > -1 Then
                        isForThis = True
                    ElseIf m(0).Groups(2).Value.Trim = "Mozilla/6.0 (MSIE 6.0; Windows NT 5.1)" Then
                        isForThis = True
                    End If
                End If
                If isForThis Then
                    ' Once the first group is accepted, every Disallow line in the file is used,
                    ' whatever User-agent line it stands under.
                    m = Regex.Matches(robotContent, "(?<k>Disallow\s*:)(?<i>.*)", RegexOptions.Multiline Or _
                                      RegexOptions.IgnoreCase Or RegexOptions.ExplicitCapture)
                    If m.Count > 0 Then

                        For i = 0 To m.Count - 1
                            ' A blank Disallow, which allows everything, is skipped.
                            If m(i).Groups(2).Value.Trim <> "" Then

                                ' Each rule becomes an absolute address on the start's host, for
                                ' example /private/; because chkUnwantedUri matches by
                                ' containment, any link whose address contains it is dropped. The
                                ' indexer overwrites a repeated rule instead of throwing as Add
                                ' would.
                                Dim LinkforDisallowed As New Uri(startingUri, m(i).Groups(2).Value)
                                hstblUnwantedLink(LinkforDisallowed.ToString) = LinkforDisallowed.ToString
                            End If

                        Next
                    End If
                End If

            End If

        Catch ex As Exception
            log.write("inside robots.txt " & ex.Message, configfilelocation)
        End Try

    End Sub

    Private Sub linkCrawler_errorOccur(ByVal err As System.Exception) Handles linkCrawler.errorOccur
        ' Only logs; the crawl position is not changed.
        log.write(err.Message, configfilelocation)
    End Sub

    Private Sub linkCrawler_linkExtracted(ByVal objurl As AldaNia.urlClass) Handles linkCrawler.linkExtracted
        Try
            ' With the HTML sitemap on, the page being crawled, linkList(currentLink), is recorded
            ' in sitemap.xml here, together with its sitemap.html rows and keytag entries; without
            ' it, the page was recorded when it was found.
            If ishtmlsitemap = True Then
                saveProcessedLinks(linkList(currentLink).ToString)
                saveHtmlSitemap(objurl.Url, objurl.Title, objurl.Description)
                saveKeyTagDetails(objurl)

            End If

            extractedLinks = objurl.linkLocal

            ' The page's links are stored before the nofollow test, so even a page that forbids
            ' following adds its links to linkList and, without the HTML sitemap, to sitemap.xml.
            storeLinkToArrayList(extractedLinks)

            ' One page that forbids following ends the whole crawl, not only that page's links,
            ' because flagThreadAborted stops processDone.
            If nofollow AndAlso objurl.RobotFollowOK = False Then
                flagThreadAborted = True
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Skips every queued link that check rejects, recording it in sitemap.xml with the HTML sitemap
    ''' on (without it, it was recorded when found), and hands the
    ''' first crawlable one to linkCrawler. When the list is used up, or checkLink_Count says Max.
    ''' links is reached, nothing is handed on and the crawl ends. Once flagThreadAborted is set,
    ''' this handler no longer advances.
    ''' </summary>
    Private Sub linkCrawler_processDone(ByVal result As Integer) Handles linkCrawler.processDone
        Try
            If Not flagThreadAborted Then
                currentLink += 1

                While linkList.Count > currentLink

                    ' check returns True for an entry that may not be crawled: another host, or an
                    ' address with an unwanted ending.
                    If check(linkList(currentLink)) Then
                        If ishtmlsitemap Then saveProcessedLinks(linkList(currentLink).ToString)

                        currentLink += 1
                    Else
                        Exit While
                    End If
                End While
                ' Example: with 6 entries, finishing index 2 moves currentLink to 3; if index 3 is
                ' on another host and index 4 has an unwanted ending, both are skipped and index 5
                ' is handed on, unless the limit is 5 or less. Skipped entries use up the limit
                ' too, because it is compared with currentLink.
                If linkList.Count > currentLink AndAlso Not checkLink_Count() Then

                    linkCount += 1
                    linkCrawler.SetUri = linkList(currentLink).ToString

                End If
            End If
        Catch ex As Exception
            log.write("Exception in processdone " & ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' True stops the crawl. It compares an index, so a limit of 10 lets indices 0 to 9 be handed
    ''' on. A limit of 0 or less stops after the start page, which startCrawlLink hands on without
    ''' this test.
    ''' </summary>
    Private Function checkLink_Count() As Boolean

        If currentLink >= totalLinksToCrawl Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Sub storeLinkToArrayList(ByVal extractedLinks As ArrayList)
        Try
            If Not extractedLinks Is Nothing Then


                ' Added before filtering, so the label also counts rejected and repeated links.
                totalLinkFound += extractedLinks.Count

                For Each item In extractedLinks
                    Try
                        ' Each link is resolved against startingUri, not against the page it came
                        ' from, so any relative link is taken as relative to the start address. A
                        ' link that fails to parse is skipped by the inner Catch.
                        currentUri = New Uri(startingUri, item.ToString)
                        If chkUnwantedUri(currentUri.ToString) = False Then
                            ' Uri equality ignores the fragment, so page#a and page#b are one
                            ' entry, and the first form found stays in the queue.
                            If Not linkList.Contains(currentUri) Then
                                linkList.Add(currentUri)
                                ' Without the HTML sitemap, a link enters sitemap.xml as soon as
                                ' it is accepted, even if check later keeps it from being crawled.
                                If ishtmlsitemap = False Then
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
    ''' True means skip crawling. The ending test is case-sensitive and covers the whole address,
    ''' query included. The host test ignores includeExternal, so external links accepted by
    ''' chkUnwantedUri can reach sitemap.xml but are never crawled; a subdomain counts as another
    ''' host.
    ''' </summary>
    Private Function check(ByVal uri As Uri) As Boolean
        Dim blnResult As Boolean = False
        Try
            If Not hstblUnwantedLinkExt Is Nothing AndAlso hstblUnwantedLinkExt.Count > 0 Then
                For Each item In hstblUnwantedLinkExt.Keys
                    If uri.ToString.EndsWith(item.ToString) Then
                        blnResult = True
                        Exit For

                    End If
                Next
            End If
            If uri.Host <> startingUri.Host Then
                blnResult = True
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
        ' An exception is logged, and the result keeps whatever was decided before it.
        Return blnResult

    End Function

    ''' <summary>
    ''' Escapes the five XML special characters, ampersand first so the entities added after it are
    ''' not escaped twice, then percent-encodes characters not allowed in a URI. EscapeUriString
    ''' leaves &amp; and ; alone, so a b&amp;c becomes a%20b&amp;amp;c, which saveProcessedLinks
    ''' sets as InnerXml so the entity is parsed back rather than shown literally.
    ''' </summary>
    Private Function entityEscape(ByVal strUrl As String) As String
        strUrl = strUrl.Replace("&", "&amp;")
        strUrl = strUrl.Replace("<", "&lt;")
        strUrl = strUrl.Replace(">", "&gt;")
        strUrl = strUrl.Replace("""", "&quot;")
        strUrl = strUrl.Replace("'", "&apos;")
        strUrl = Uri.EscapeUriString(strUrl)
        Return strUrl
    End Function

    ''' <summary>
    ''' True means the link is dropped completely: it is never queued and never written to
    ''' sitemap.xml. Another host is rejected only while includeExternal is off. Unwanted text
    ''' matches by case-sensitive containment anywhere in the address, so /admin also rejects
    ''' /administrator and a query holding /admin. A link that can't be parsed is logged and kept
    ''' (False).
    ''' </summary>
    Public Function chkUnwantedUri(ByVal link As String) As Boolean
        Dim linkUri As Uri
        Dim path As String
        Try

            linkUri = New Uri(link)

            If startingUri.Host <> linkUri.Host AndAlso Not includeExternal Then
                Return True
            End If

            If Not hstblUnwantedLink Is Nothing AndAlso hstblUnwantedLink.Count > 0 Then
                For Each path In hstblUnwantedLink.Keys
                    If link.IndexOf(path) > -1 Then

                        Return True
                    End If
                Next
            End If

        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
        Return False

    End Function

    ''' <summary>
    ''' statusxml.xml lives in the application folder and is shared by all projects. An entry
    ''' belongs to this project when projecttitle equals its startinglink text; otherwise a new
    ''' entry is appended. totallinks records linkList.Count at the moment of saving.
    ''' </summary>
    Public Sub saveStatus(ByVal processedlink As String, ByVal statusText As String, ByVal linknum As Integer)
        ' The whole file is read and saved again on each call; a new file starts with a root
        ' element that is attached only just before saving.
        Try

            Dim xmlDoc As New Xml.XmlDocument
            Dim xmldeclaration As Xml.XmlNode
            Dim rootelement As Xml.XmlNode
            If Not System.IO.File.Exists(Application.StartupPath & "\statusxml.xml") Then
                xmldeclaration = xmlDoc.CreateXmlDeclaration("1.0", "", "")
                xmlDoc.AppendChild(xmldeclaration)
                rootelement = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "root", "root", "")

            Else
                xmlDoc.Load(Application.StartupPath & "\statusxml.xml")
                rootelement = xmlDoc.DocumentElement
            End If
            Dim isNewEntry As Boolean = True
            If rootelement.HasChildNodes Then
                ' Every matching entry is updated, so duplicate entries for one title all get the
                ' same values.
                For Each node As XmlNode In rootelement.ChildNodes
                    If node.HasChildNodes Then
                        If projecttitle = node("startinglink").InnerText Then
                            isNewEntry = False
                            node("folderpath").InnerText = configfilelocation
                            node("unprocessedlink").InnerText = processedlink
                            node("status").InnerText = statusText
                            node("linknumber").InnerText = linknum
                            node("totallinks").InnerText = linkList.Count
                        End If

                    End If


                Next
            End If

            If isNewEntry Then
                Dim childElement1 As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "url", "url", "")
                Dim urlChildNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "startinglink", "startinglink", "")
                Dim folderChildNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "folderpath", "folderpath", "")
                Dim linkNumberChildNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "linknumber", "linknumber", "")
                Dim unProcessedLinkChildNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "unprocessedlink", "unprocessedlink", "")
                Dim statusChildNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "status", "status", "")
                Dim totalCountChildNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "totallinks", "totallinks", "")
                urlChildNode.InnerText = projecttitle
                folderChildNode.InnerText = configfilelocation
                unProcessedLinkChildNode.InnerText = processedlink
                statusChildNode.InnerText = statusText
                linkNumberChildNode.InnerText = linknum
                totalCountChildNode.InnerText = linkList.Count

                childElement1.AppendChild(urlChildNode)
                childElement1.AppendChild(folderChildNode)
                childElement1.AppendChild(unProcessedLinkChildNode)
                childElement1.AppendChild(statusChildNode)
                childElement1.AppendChild(linkNumberChildNode)
                childElement1.AppendChild(totalCountChildNode)
                rootelement.AppendChild(childElement1)
            End If

            ' For a new file this attaches the root; for a loaded one it re-appends the existing
            ' document element, which leaves the tree unchanged.
            xmlDoc.AppendChild(rootelement)
            xmlDoc.Save(Application.StartupPath & "\statusxml.xml")
            xmlDoc = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try


    End Sub

    ''' <summary>
    ''' Lists linkList from currentLink to the end, one per line with CRLF; FileMode.Create replaces
    ''' any earlier list. Example: 8 entries with currentLink 5 give three lines, and currentLink at
    ''' or past the end gives an empty file.
    ''' </summary>
    Public Sub saveUnProcessedLinks()
        Try
            Dim listItem As Integer
            Dim content As String = String.Empty
            For listItem = currentLink To linkList.Count - 1
                content &= linkList(listItem).ToString() & ControlChars.CrLf
            Next
            Dim strwrite As System.IO.StreamWriter = New System.IO.StreamWriter(System.IO.File.Open(configfilelocation & "\unprocessed.txt", IO.FileMode.Create))
            strwrite.Write(content)
            strwrite.Close()
            strwrite.Dispose()
            strwrite = Nothing

        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

#End Region

#Region " Files Handling"
    ''' <summary>
    ''' Starts sitemap.xml afresh on every run, replacing an earlier one, with a declaration without
    ''' encoding and an empty urlset; changeUrlset relies on exactly this text later.
    ''' </summary>
    Private Sub createSitemap()
        Try

            Dim xmlDoc As New Xml.XmlDocument
            Dim xmldeclaration As Xml.XmlNode
            Dim rootelement As Xml.XmlNode
            xmldeclaration = xmlDoc.CreateXmlDeclaration("1.0", "", "")
            xmlDoc.AppendChild(xmldeclaration)
            rootelement = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "urlset", "urlset", "")
            xmlDoc.AppendChild(rootelement)
            xmlDoc.Save(configfilelocation & "\sitemap.xml")
            xmlDoc = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one url entry with loc, lastmod, changefreq and priority, loading and saving the
    ''' whole file each time, so writing slows as the sitemap grows. If sitemap.xml is missing or
    ''' unreadable, the link is only logged. Elements get no namespace here; changeUrlset adds it to
    ''' the text at the end.
    ''' </summary>
    Private Sub saveProcessedLinks(ByVal link As String)
        Try

            Dim xmlDoc As New Xml.XmlDocument
            xmlDoc.Load(configfilelocation & "\sitemap.xml")
            Dim rootElement As Xml.XmlNode = xmlDoc.DocumentElement
            Dim urlElement As Xml.XmlNode
            urlElement = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "url", "url", "")
            Dim locElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "loc", "loc", "")
            Dim lastmodElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "lastmod", "lastmod", "")
            Dim changefreqElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "changefreq", "changefreq", "")
            Dim priorityElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "priority", "priority", "")
            locElement.InnerXml = entityEscape(link)
            lastmodElement.InnerText = modDate
            changefreqElement.InnerText = freq
            priorityElement.InnerText = linkPriority
            urlElement.AppendChild(locElement)
            urlElement.AppendChild(lastmodElement)
            urlElement.AppendChild(changefreqElement)
            urlElement.AppendChild(priorityElement)
            rootElement.AppendChild(urlElement)
            xmlDoc.AppendChild(rootElement)
            xmlDoc.Save(configfilelocation & "\sitemap.xml")
            xmlDoc = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Starts keytag.xml afresh with an empty root; saveKeyTagDetails appends to it page by page.
    ''' </summary>
    Private Sub createTagDetails()
        Try
            Dim xmlDoc As New Xml.XmlDocument
            Dim xmldeclaration As Xml.XmlNode = xmlDoc.CreateXmlDeclaration("1.0", "", "")
            xmlDoc.AppendChild(xmldeclaration)
            Dim rootelement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "root", "root", "")
            xmlDoc.AppendChild(rootelement)
            xmlDoc.Save(configfilelocation & "\keytag.xml")
            xmlDoc = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Scans the keyword elements under root in order for an exact, case-sensitive key attribute;
    ''' returns Nothing when none matches.
    ''' </summary>
    Private Function findKeywordNode(ByVal xmlDoc As Xml.XmlDocument, ByVal key As String) As XmlNode
        For Each keywordNode As XmlNode In xmlDoc.SelectNodes("root/keyword")
            If keywordNode.Attributes("key") IsNot Nothing AndAlso keywordNode.Attributes("key").Value = key Then
                Return keywordNode
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' For each counted keyword of a page, adds a keytag element with the page address, one count
    ''' per tag kind and the page size, grouped under one keyword element per key. The file is
    ''' loaded and saved once per page, and a page whose tagCountList is Nothing writes nothing.
    ''' </summary>
    Private Sub saveKeyTagDetails(ByVal objurl As AldaNia.urlClass)
        Try

            If Not objurl.tagCountList Is Nothing Then

                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.Load(configfilelocation & "\keytag.xml")
                Dim root As Xml.XmlNode = xmlDoc.DocumentElement
                Dim key As String
                For Each tag As AldaNia.htmlTagCount In objurl.tagCountList
                    Dim urlElement As Xml.XmlNode
                    urlElement = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "keytag", "keytag", "")
                    Dim locElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "loc", "loc", "")
                    Dim titleElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "title", "title", "")
                    Dim boldElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "bold", "bold", "")
                    Dim italicElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "italic", "italic", "")
                    Dim heading1Element As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "H1", "H1", "")
                    Dim heading2Element As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "H2", "H2", "")
                    Dim heading3Element As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "H3", "H3", "")
                    Dim heading4Element As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "H4", "H4", "")
                    Dim heading5Element As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "H5", "H5", "")
                    Dim heading6Element As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "H6", "H6", "")
                    Dim otherElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "other", "other", "")
                    Dim sizeElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "pagesize", "pagesize", "")
                    key = tag.keyword
                    locElement.InnerText = objurl.Url
                    titleElement.InnerText = tag.title
                    boldElement.InnerText = tag.bold
                    italicElement.InnerText = tag.italic
                    heading1Element.InnerText = tag.h1
                    heading2Element.InnerText = tag.h2
                    heading3Element.InnerText = tag.h3
                    heading4Element.InnerText = tag.h4
                    heading5Element.InnerText = tag.h5
                    heading6Element.InnerText = tag.h6
                    otherElement.InnerText = tag.other
                    sizeElement.InnerText = objurl.Size
                    urlElement.AppendChild(locElement)
                    urlElement.AppendChild(titleElement)
                    urlElement.AppendChild(boldElement)
                    urlElement.AppendChild(italicElement)
                    urlElement.AppendChild(heading1Element)
                    urlElement.AppendChild(heading2Element)
                    urlElement.AppendChild(heading3Element)
                    urlElement.AppendChild(heading4Element)
                    urlElement.AppendChild(heading5Element)
                    urlElement.AppendChild(heading6Element)
                    urlElement.AppendChild(otherElement)
                    urlElement.AppendChild(sizeElement)
                    Dim keynode As XmlNode = findKeywordNode(xmlDoc, key)
                    If Not keynode Is Nothing Then
                        keynode.AppendChild(urlElement)
                        ' Appending a node already under root moves it, so the keyword updated
                        ' most recently ends up last.
                        root.AppendChild(keynode)
                    Else
                        ' The first occurrence of a key creates its keyword element, carrying the
                        ' key as an attribute.
                        Dim keywordElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "keyword", "keyword", "")
                        Dim keywordAttrib As Xml.XmlAttribute = xmlDoc.CreateAttribute("key")
                        keywordAttrib.Value = key
                        keywordElement.Attributes.Append(keywordAttrib)
                        keywordElement.AppendChild(urlElement)
                        root.AppendChild(keywordElement)
                    End If
                Next
                xmlDoc.AppendChild(root)
                xmlDoc.Save(configfilelocation & "\keytag.xml")
                xmlDoc = Nothing
            End If

        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Starts keysearch.xml afresh with an empty root for writeSearchDetail to append to.
    ''' </summary>
    Private Sub createSearchDetails()
        Try
            Dim xmlDoc As New Xml.XmlDocument
            Dim xmldeclaration As Xml.XmlNode
            Dim rootelement As Xml.XmlNode
            xmldeclaration = xmlDoc.CreateXmlDeclaration("1.0", "", "")
            xmlDoc.AppendChild(xmldeclaration)
            rootelement = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "root", "root", "")
            xmlDoc.AppendChild(rootelement)
            xmlDoc.Save(configfilelocation & "\keysearch.xml")
            xmlDoc = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one entry per keyDesc of the page; each writeSearchDetail call loads and saves the
    ''' file on its own.
    ''' </summary>
    Private Sub saveSearchDetails(ByVal objurl As AldaNia.urlClass)
        Try

            If Not objurl.keydescList Is Nothing Then
                For Each item As AldaNia.keyDesc In objurl.keydescList
                    writeSearchDetail(objurl.Title, item.key, item.desc, objurl.Url, objurl.Size.ToString)
                Next
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one key element with title, description, url and size under the keyword element for the
    ''' key, creating that element on first use; as in saveKeyTagDetails, re-appending an existing
    ''' keyword moves it to the end of root.
    ''' </summary>
    Private Sub writeSearchDetail(ByVal titleText As String, ByVal key As String, ByVal desc As String, ByVal link As String, ByVal pagesize As String)

        Try

            Dim xmlDoc As New Xml.XmlDocument
            xmlDoc.Load(configfilelocation & "\keysearch.xml")
            Dim rootElement As Xml.XmlNode = xmlDoc.DocumentElement
            Dim singleKey As Xml.XmlNode
            singleKey = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "key", "key", "")
            Dim titleElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "title", "title", "")
            Dim descriptionElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "description", "description", "")
            Dim urlElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "url", "url", "")
            Dim sizeElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "size", "size", "")
            titleElement.InnerText = titleText
            descriptionElement.InnerText = desc
            urlElement.InnerText = link
            sizeElement.InnerText = pagesize
            singleKey.AppendChild(titleElement)
            singleKey.AppendChild(descriptionElement)
            singleKey.AppendChild(urlElement)
            singleKey.AppendChild(sizeElement)
            Dim keynode As XmlNode = findKeywordNode(xmlDoc, key)

            If Not keynode Is Nothing Then
                keynode.AppendChild(singleKey)
                rootElement.AppendChild(keynode)
            Else
                Dim keywordElement As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "keyword", "keyword", "")
                Dim keyAttrib As Xml.XmlAttribute = xmlDoc.CreateAttribute("key")
                keyAttrib.Value = key
                keywordElement.Attributes.Append(keyAttrib)
                keywordElement.AppendChild(singleKey)
                rootElement.AppendChild(keywordElement)
            End If
            xmlDoc.AppendChild(rootElement)
            xmlDoc.Save(configfilelocation & "\keysearch.xml")
            xmlDoc = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes this project's entries, those whose startinglink equals projecttitle, from
    ''' statusxml.xml; when there is no file, none is created.
    ''' </summary>
    Private Sub removeCrawlStatus()
        Try
            Dim xmlDoc As New Xml.XmlDocument()
            If System.IO.File.Exists(Application.StartupPath & "\statusxml.xml") Then
                xmlDoc.Load(Application.StartupPath & "\statusxml.xml")
                Dim rootElement As Xml.XmlNode = xmlDoc.DocumentElement
                If rootElement.HasChildNodes Then
                    Dim urlNode As Xml.XmlNode = Nothing
                    For Each urlNode In rootElement.ChildNodes
                        If urlNode.HasChildNodes Then
                            If projecttitle = urlNode("startinglink").InnerText Then
                                rootElement.RemoveChild(urlNode)
                            End If
                        End If
                    Next

                End If
                xmlDoc.Save(Application.StartupPath & "\statusxml.xml")

            End If
            xmlDoc = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Appends urlText to urls.txt by reading the whole file and writing it back, with CRLF only
    ''' between entries: an empty file gets the first text alone, the next call adds CRLF and the
    ''' second text, and no newline ends the file.
    ''' </summary>
    Private Sub createUrlOnly(ByVal urlText As String)
        Dim urlFileLoc As String = configfilelocation & "\urls.txt"

        Try
            If Not System.IO.File.Exists(urlFileLoc) Then
                System.IO.File.Create(urlFileLoc).Close()
            End If
            Dim strread As System.IO.StreamReader = New System.IO.StreamReader(urlFileLoc)
            Dim content As String = strread.ReadToEnd
            Dim strwrite As System.IO.StreamWriter
            strread.Close()
            strread = Nothing
            If content <> "" Then
                content &= ControlChars.CrLf
            End If
            content &= urlText
            strwrite = New System.IO.StreamWriter(urlFileLoc)
            strwrite.Write(content)
            strwrite.Close()
            strwrite = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Always appends a new entry, so a project finished twice is listed twice. totallinks gets
    ''' currentLink, the queue position reached, which includes skipped entries and leaves out
    ''' entries still queued; the date uses the current culture's format.
    ''' </summary>
    Private Sub finishedJob()
        Try

            Dim xmlDoc As New Xml.XmlDocument

            Dim rootElement As Xml.XmlNode
            If Not System.IO.File.Exists(Application.StartupPath & "\finishedjobs.xml") Then
                Dim xmldeclaration As Xml.XmlNode
                xmldeclaration = xmlDoc.CreateXmlDeclaration("1.0", "", "")
                xmlDoc.AppendChild(xmldeclaration)
                rootElement = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "root", "root", "")
            Else
                xmlDoc.Load(Application.StartupPath & "\finishedjobs.xml")
                rootElement = xmlDoc.DocumentElement

            End If
            Dim childElement1 As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "url", "url", "")
            Dim urlChildNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "startinglink", "startinglink", "")
            Dim folderChildNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "folderpath", "folderpath", "")
            Dim dateChildNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "creationdate", "creationdate", "")
            Dim linkCountChildNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "totallinks", "totallinks", "")
            Dim startingUriChildNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "startingUri", "startingUri", "")
            urlChildNode.InnerText = projecttitle
            folderChildNode.InnerText = configfilelocation
            dateChildNode.InnerText = Date.Now.ToString
            linkCountChildNode.InnerText = currentLink.ToString
            startingUriChildNode.InnerText = baseUri

            childElement1.AppendChild(urlChildNode)
            childElement1.AppendChild(folderChildNode)
            childElement1.AppendChild(dateChildNode)
            childElement1.AppendChild(linkCountChildNode)
            childElement1.AppendChild(startingUriChildNode)
            rootElement.AppendChild(childElement1)

            xmlDoc.AppendChild(rootElement)
            xmlDoc.Save(Application.StartupPath & "\finishedjobs.xml")
            xmlDoc = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

#Region " Html Sitemap "
    ''' <summary>
    ''' Creates an empty sitemap.html only when none exists; an existing one is kept, so rows from a
    ''' new crawl are added to the table already there.
    ''' </summary>
    Public Sub createHtmlSitemap()
        Try
            If Not System.IO.File.Exists(configfilelocation & "\sitemap.html") Then
                System.IO.File.Create(configfilelocation & "\sitemap.html").Close()
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one link row and one description row per page before the first &lt;/table&gt;. A failed
    ''' read is logged and treated as empty, which writes a fresh skeleton titled with projecttitle.
    ''' In a file without &lt;/table&gt;, IndexOf returns -1, Insert throws and the row is only
    ''' logged.
    ''' </summary>
    Public Sub saveHtmlSitemap(ByVal loc As String, ByVal title As String, ByVal description As String)
        Dim content As String = ""
        Try
            Dim strwrite As System.IO.StreamWriter
            Dim strread As System.IO.StreamReader
            Try
                strread = New System.IO.StreamReader(System.IO.File.OpenRead(configfilelocation & "\sitemap.html"))
                content = strread.ReadToEnd
                strread.Close()
                strread.Dispose()
                strread = Nothing
            Catch ex As Exception
                log.write(ex.Message, configfilelocation)
            End Try
            If content = "" Then
                content = "<html>" & ControlChars.CrLf & _
                "<head>" & ControlChars.CrLf & _
                "<title>" & projecttitle & "</title>" & ControlChars.CrLf & _
                "</head>" & ControlChars.CrLf & _
                "<body>" & ControlChars.CrLf & _
                "<table>" & ControlChars.CrLf & _
                "</table>" & ControlChars.CrLf & _
                "</body>" & ControlChars.CrLf & _
            "</html>"
            End If
            ' HtmlEncode also encodes the apostrophe, so the address can't end the single-quoted
            ' href early; the title and description are trimmed, the address is not.
            content = content.Insert(content.IndexOf("</table>"), "<tr><td><a href='" & WebUtility.HtmlEncode(loc) & "'>" & WebUtility.HtmlEncode(title.Trim) & "</a></td></tr>" & ControlChars.CrLf & _
                                                                                              "<tr><td>" & WebUtility.HtmlEncode(description.Trim) & "</td></tr>" & ControlChars.CrLf)

            ' File.OpenWrite does not truncate, but the text only ever grows, so the old contents
            ' are fully overwritten.
            strwrite = New System.IO.StreamWriter(System.IO.File.OpenWrite(configfilelocation & "\sitemap.html"))
            strwrite.Write(content)
            strwrite.Close()
            strwrite.Dispose()
            strwrite = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fixed sample page with placeholder title, link and text. It starts from myfile.html
    ''' in the application folder when that exists, which must then be well-formed XML, but saves to
    ''' sitemap.html in the project folder, replacing that file.
    ''' </summary>
    Public Sub writeSampleHtmlSitemap()
        Try


            Dim xmlDoc As New Xml.XmlDocument
            Dim rootElement As Xml.XmlNode
            If Not System.IO.File.Exists(Application.StartupPath & "\myfile.html") Then
                Dim xmldeclaration As Xml.XmlNode
                xmldeclaration = xmlDoc.CreateXmlDeclaration("1.0", "", "")
                xmlDoc.AppendChild(xmldeclaration)
                rootElement = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "html", "html", "")
            Else
                xmlDoc.Load(Application.StartupPath & "\myfile.html")
                rootElement = xmlDoc.DocumentElement

            End If
            Dim headtag As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "head", "head", "")
            Dim titletag As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "title", "title", "")
            Dim bodytag As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "body", "body", "")
            Dim ptag As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "p", "p", "")
            Dim atag As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "a", "a", "")
            Dim brtag As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "br", "br", "")
            Dim href As Xml.XmlAttribute = xmlDoc.CreateAttribute("href")
            href.Value = "http://www.abc.com"
            atag.Attributes.Append(href)
            titletag.InnerText = "new title"
            atag.InnerText = "configFileLocation"
            brtag.InnerText = "processedlink description"

            headtag.AppendChild(titletag)
            ptag.AppendChild(atag)
            ptag.AppendChild(brtag)
            bodytag.AppendChild(ptag)
            rootElement.AppendChild(headtag)
            rootElement.AppendChild(bodytag)
            xmlDoc.AppendChild(rootElement)
            xmlDoc.Save(configfilelocation & "\sitemap.html")
            xmlDoc = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Runs only with the FTP option: sitemap.xml and sitemap.html are each sent with a new
    ''' FtpClient if they exist, with host, user and password trimmed first. A failure on
    ''' sitemap.xml is logged and also skips sitemap.html, because both share one Try.
    ''' </summary>
    Public Sub uploadfile()
        Dim objftp As FtpClient
        Try


            If isftpupload Then
                If System.IO.File.Exists(configfilelocation & "\sitemap.xml") Then
                    objftp = New FtpClient()
                    objftp.uploadF(strhost.Trim, configfilelocation & "\sitemap.xml", struser.Trim, strpassword.Trim)
                    objftp = Nothing
                End If
                If System.IO.File.Exists(configfilelocation & "\sitemap.html") Then
                    objftp = New FtpClient()
                    objftp.uploadF(strhost.Trim, configfilelocation & "\sitemap.html", struser.Trim, strpassword.Trim)
                    objftp = Nothing
                End If

            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Tells the sitemap ping service where sitemap.xml is; the response body is ignored.
    ''' </summary>
    Private Sub sendping()
        Try
            ' Resolved relative to the start address's folder, as in getRobot: a start address
            ' ending in /dir/page.html announces /dir/sitemap.xml.
            Dim sitemapUri As Uri = New Uri(startingUri, "sitemap.xml")
            ' EscapeDataString encodes the whole address as one query value, turning : and / into
            ' %3A and %2F.
            Dim ForPing As String = Uri.EscapeDataString(sitemapUri.ToString)
            Dim myRequest As HttpWebRequest
            Dim myResponse As HttpWebResponse = Nothing
            myRequest = WebRequest.Create("http://www.google.com/webmasters/sitemaps/ping?sitemap=" & ForPing)
            ' Redirects are not followed, so a 3xx reply counts as a completed ping.
            myRequest.AllowAutoRedirect = False
            myRequest.MaximumAutomaticRedirections = 1
            ' The same agent string that getRobot accepts in a User-agent line.
            myRequest.UserAgent = "Mozilla/6.0 (MSIE 6.0; Windows NT 5.1)"
            myRequest.KeepAlive = True
            ' timeOut is in seconds and Timeout in milliseconds: 30 becomes 30000.
            myRequest.Timeout = timeOut * 1000
            myRequest.Method = "GET"

            ' A WebException, such as an error status or a timeout, is logged as a ping failure;
            ' other errors reach the outer Catch.
            Try
                myResponse = myRequest.GetResponse
                ' Closing the response releases its connection.
                myResponse.Close()
            Catch ex As WebException
                log.write("Exception in ping " & ex.Message, configfilelocation)
            End Try

        Catch ex As Exception
            log.write("Exception in sendping " & ex.Message, configfilelocation)
        End Try
    End Sub

#End Region


End Class
