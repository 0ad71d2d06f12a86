' Resumes an interrupted site crawl in a Windows Forms window, continuing from files left in the
' project folder and fetching pages through a crawlLink object. On load, sitemapconfig.xml is read
' into the fields, and then linkList is rebuilt from sitemap.xml and unprocessed.txt. Start runs
' start on the thread th, which prepares the output files, configures the crawler and hands it its
' first address. After that the crawl moves by events: linkExtracted adds newly found links to
' linkList and records output, and processDone advances currentLink and hands over the next
' acceptable link. A one-second timer draws progress from currentLink and linkList, while Pause
' and Abort write statusxml.xml and unprocessed.txt.
#Region " Imports "

Imports System.Net
Imports System.IO
Imports System.Threading
Imports System.Text.RegularExpressions
Imports System.Xml


#End Region

''' <summary>
''' The state lives in the fields below and is shared by the button and timer handlers, the crawler
''' event handlers and the code that start runs on th.
''' </summary>
Public Class resumeCrawler

#Region "Global Declarations"

    ''' <summary>
    ''' Starting address from the config "url" element. While it stays empty, Start does nothing.
    ''' </summary>
    Dim baseUri As String = ""
    ''' <summary>
    ''' Ordered work list of Uri objects. Entries below currentLink are done and
    ''' linkList(currentLink) is the page being fetched; no Uri is added twice.
    ''' </summary>
    Dim linkList As New ArrayList(200)
    ''' <summary>
    ''' Index into linkList. It also stands for the processed count in the grid, the status file,
    ''' the finished-job record and the Max. links test.
    ''' </summary>
    Dim currentLink As Integer = 0
    ''' <summary>
    ''' Starts at the number of links loaded and grows by every extracted link, duplicates and
    ''' rejected ones included, so it can exceed linkList.Count.
    ''' </summary>
    Dim totalLinkFound As Integer = 0
    ''' <summary>
    ''' Seconds. It is passed to the crawler and multiplied by 1000 for the ping request.
    ''' </summary>
    Dim timeOut As Integer = 30
    Dim startingUri As Uri
    Dim currentUri As Uri
    ''' <summary>
    ''' Once True, processDone returns at once, so no further page is handed to the crawler.
    ''' </summary>
    Dim flagThreadAborted As Boolean = False
    ''' <summary>
    ''' Keys are substrings: any candidate link that contains one is rejected in chkUnwantedUri.
    ''' Filled from the configured words and from robots.txt Disallow lines.
    ''' </summary>
    Dim hstblUnwantedLink As New Hashtable()
    ''' <summary>
    ''' Keys are endings matched with EndsWith in check, so a link with such an ending stays in the
    ''' list but is never fetched.
    ''' </summary>
    Dim hstblUnwantedLinkExt As New Hashtable()
    ''' <summary>
    ''' These three values are copied as text into every sitemap entry. They stay Nothing when the
    ''' config's sitemap element has no children.
    ''' </summary>
    Dim modDate As String
    Dim freq As String
    Dim linkPriority As String
    Dim configfilelocation As String = ""
    Dim includeExternal As Boolean = False
    ''' <summary>
    ''' Compared with currentLink, not with the number of pages fetched, in checkLink_Count.
    ''' </summary>
    Dim totalLinksToCrawl As Integer
    Dim projecttitle As String = ""
    Dim islocal As Boolean = False
    Dim domainname As String = ""
    Dim robots As Boolean = False
    Dim nofollow As Boolean = False
    Dim useQuery As Boolean = False
    Dim isftpupload As Boolean = False
    ''' <summary>
    ''' Host and credentials used by uploadfile; they are trimmed at the point of use.
    ''' </summary>
    Dim strhost As String = ""
    Dim struser As String = ""
    Dim strpassword As String = ""
    Dim strport As String = ""
    Dim autoPing As Boolean = False
    Dim ishtmlsitemap As Boolean = False
    Dim htmlkeywords As String = ""
    Dim totalCols As Integer = 0
    Dim totalChars As Integer = 0
    Dim PageTitle As String = ""
    Dim useKeysWithTitle As Boolean = False
    Dim useMeta As Boolean = False
    ''' <summary>
    ''' Runs start; Pause suspends it and Resume resumes it.
    ''' </summary>
    Friend WithEvents th As Thread

    ''' <summary>
    ''' Incremented each time an address is handed to the crawler.
    ''' </summary>
    Dim linkCount As Integer = 0

    Dim extractedLinks As ArrayList

    Dim enableExit As Boolean = False

    ''' <summary>
    ''' WithEvents, so the crawler's linkExtracted, processDone and errorOccur events reach the
    ''' handlers below. It is set to Nothing on close, which also releases those handlers.
    ''' </summary>
    Private WithEvents linkCrawler As New crawlLink
    Private printStr As String = String.Empty
    Private printFlag As Boolean = False
    ''' <summary>
    ''' Set by Abort and by a completed run; on close it decides whether the unfinished-jobs window
    ''' also refreshes its grid.
    ''' </summary>
    Dim isAbortDone As Boolean = False

#End Region

#Region "Form Load and Close"

    ''' <summary>
    ''' Everything runs inside a catch that discards exceptions, so a failure in any step still lets
    ''' the form close.
    ''' </summary>
    Private Sub crawler_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            linkList.Clear()
            If Not linkCrawler Is Nothing Then
                linkCrawler.close()
                linkCrawler = Nothing
            End If
            ' A paused crawl is stopped, or its suspended thread would keep the program from ending.
            ' Its events were let go with linkCrawler, so the page it was fetching isn't written.
            If th IsNot Nothing AndAlso (th.ThreadState And (System.Threading.ThreadState.Suspended Or System.Threading.ThreadState.SuspendRequested)) <> 0 Then th.Abort()
            ' The unfinished-jobs window is always told about this project; its grid is refreshed
            ' only after an abort or a completed run.
            CType(Globaldata.frm, unfinishedJobs).updateProcList(projecttitle)
            If isAbortDone Then
                CType(Globaldata.frm, unfinishedJobs).updateGrid(projecttitle)
            End If
            Globaldata.frm.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' fillGrid writes the state to Cells(0) and the address to Cells(1), so it relies on the
    ''' columns being added in this order.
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
    ''' When sitemapconfig.xml is absent, every field keeps its default, including an empty baseUri,
    ''' so Start stays inactive.
    ''' </summary>
    Private Sub loadConfiguration()
        Try
            If System.IO.File.Exists(configfilelocation & "\sitemapconfig.xml") Then
                Dim xmldoc As New XmlDocument()
                Dim xmlNode As XmlNode
                ' With no resolver, external DTDs and entities named in the file are not fetched
                ' while loading.
                xmldoc.XmlResolver = Nothing
                xmldoc.Load(configfilelocation & "\sitemapconfig.xml")
                xmlNode = xmldoc.DocumentElement
                projecttitle = xmlNode("title").InnerText()
                baseUri = xmlNode("url").InnerText()
                ' Only the exact text "No" gives False; any other value, including "no", gives
                ' True.
                If xmlNode("Islocal").InnerText() = "No" Then
                    islocal = False
                Else
                    islocal = True
                End If
                domainname = xmlNode("domain").InnerText()
                ' Boolean and Integer fields take their text through implicit conversion. Text
                ' that does not convert throws, the catch logs it, and every later setting keeps
                ' its default.
                robots = xmlNode("obeyRobots").InnerText()
                nofollow = xmlNode("obeyNoFollow").InnerText()
                'Fill the ignore lists - links and extensions
                If Not xmlNode("IgnoreWordsInLinks").InnerText Is Nothing Then
                    If xmlNode("IgnoreWordsInLinks").InnerText.Trim().Length > 0 Then
                        ' Splitting "login, cart," yields "login", " cart" and an empty string.
                        ' Trimming and the length test keep just "login" and "cart".
                        For Each word As String In xmlNode("IgnoreWordsInLinks").InnerText.Split(","c)
                            If word.Trim.Length > 0 Then
                                ' The indexer keeps a repeated word once, where Add would throw.
                                hstblUnwantedLink(word.Trim) = word.Trim
                            End If
                        Next
                    End If
                End If
                If Not xmlNode("IgnoreLinkshavingExt").InnerText Is Nothing Then
                    If xmlNode("IgnoreLinkshavingExt").InnerText.Trim().Length > 0 Then
                        ' Extensions use the same comma format, for example ".pdf,.zip"; check
                        ' later matches each against the end of the whole link text.
                        For Each ext As String In xmlNode("IgnoreLinkshavingExt").InnerText.Split(","c)
                            If ext.Trim.Length > 0 Then
                                hstblUnwantedLinkExt(ext.Trim) = ext.Trim
                            End If
                        Next
                    End If
                End If

                useQuery = xmlNode("querystring").InnerText()
                includeExternal = xmlNode("external").InnerText()
                timeOut = xmlNode("timeout").InnerText()

                ' The date, frequency and priority are read only when the sitemap element has
                ' children; otherwise the three fields stay Nothing.
                If xmlNode("sitemap").HasChildNodes Then
                    modDate = xmlNode("sitemap")("date").InnerText()
                    freq = xmlNode("sitemap")("freq").InnerText()
                    linkPriority = xmlNode("sitemap")("priority").InnerText()
                End If
                totalLinksToCrawl = xmlNode("maxlinks").InnerText()
                ' The flag is the element's "value" attribute, while its settings are child
                ' elements; the upload block below follows the same layout.
                ishtmlsitemap = xmlNode("htmlsitemap").Attributes("value").Value
                htmlkeywords = xmlNode("htmlsitemap")("keywords").InnerText
                totalCols = xmlNode("htmlsitemap")("TotalCol").InnerText
                totalChars = xmlNode("htmlsitemap")("TotalChar").InnerText
                PageTitle = xmlNode("htmlsitemap")("InPageTitle").InnerText
                useKeysWithTitle = xmlNode("htmlsitemap")("AddKeystoTitle").InnerText
                useMeta = xmlNode("htmlsitemap")("useMeta").InnerText

                isftpupload = xmlNode("upload").Attributes("value").Value
                strhost = xmlNode("upload")("Host").InnerText
                struser = xmlNode("upload")("UserId").InnerText
                strpassword = xmlNode("upload")("Password").InnerText
                strport = xmlNode("upload")("Port").InnerText
                autoPing = xmlNode("autoping").InnerText
                xmldoc = Nothing
            End If

        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the work list for a resume. The links already in sitemap.xml come first, and
    ''' currentLink is set to their count, so everything before currentLink counts as processed. The
    ''' lines of unprocessed.txt follow and are crawled next. Example: 40 saved entries and 12 saved
    ''' lines give 52 links, with currentLink = 40. Without the HTML sitemap, sitemap.xml already
    ''' ends with those lines, as links are written when found, so they only move currentLink back.
    ''' </summary>
    Private Sub loadCrawlList()
        Try
            If System.IO.File.Exists(configfilelocation & "\sitemap.xml") Then
                Dim xmldoc As New XmlDocument()
                Dim xmlNode As XmlNode
                xmldoc.XmlResolver = Nothing
                xmldoc.Load(configfilelocation & "\sitemap.xml")
                xmlNode = xmldoc.DocumentElement
                If xmlNode.HasChildNodes Then
                    Dim chldNode As XmlNode
                    For Each chldNode In xmlNode.ChildNodes
                        ' Each saved loc must be an absolute address. A relative or malformed one
                        ' makes New Uri throw, and the catch then skips the remaining entries and
                        ' unprocessed.txt as well.
                        linkList.Add(New Uri(chldNode("loc").InnerText))
                    Next
                End If
            End If

            If linkList.Count > 0 Then
                currentLink = linkList.Count
            End If

            Dim strLines As String() = Nothing
            Dim strline As String = Nothing
            Dim reader As StreamReader
            If System.IO.File.Exists(configfilelocation & "\unprocessed.txt") Then
                reader = New StreamReader(System.IO.File.OpenRead(configfilelocation & "\unprocessed.txt"))
                ' Splitting on CR and LF separately leaves an empty string between each CR LF
                ' pair, and the test below discards those.
                strLines = reader.ReadToEnd().Split(ControlChars.Cr, ControlChars.Lf)
                reader.Close()
                For Each strline In strLines
                    If Not strline Is Nothing AndAlso strline <> String.Empty Then
                        ' Relative lines are accepted here, unlike the absolute-only parse of
                        ' sitemap.xml above.
                        If ishtmlsitemap Then linkList.Add(New Uri(strline, UriKind.RelativeOrAbsolute)) Else currentLink -= 1
                    End If
                Next
            End If


        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' The Tag set by the caller holds the project folder. The configuration must load before the
    ''' crawl list, because loadCrawlList branches on ishtmlsitemap.
    ''' </summary>
    Private Sub Crawler_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Interval = 1000
        configfilelocation = Me.Tag.ToString()
        loadConfiguration()
        loadCrawlList()
        Me.Text &= "      " & baseUri
        ' The count starts from the rebuilt list, so the progress label continues from where the
        ' earlier run stopped.
        totalLinkFound = linkList.Count
        BtnStart.Enabled = True
        BtnPause.Enabled = False
        BtnResume.Enabled = False
        BtnAbort.Enabled = False
        BtnExit.Enabled = True
    End Sub

#End Region

#Region "Button Click Event"
    ''' <summary>
    ''' The timer starts before the worker thread so that progress is drawn from the first tick.
    ''' Without a base address, no button state changes.
    ''' </summary>
    Private Sub BtnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnStart.Click
        If baseUri <> "" Then
            BtnStart.Enabled = False
            BtnPause.Enabled = True
            BtnResume.Enabled = False
            BtnAbort.Enabled = True
            BtnExit.Enabled = False
            Timer1.Start()
            th = New Thread(AddressOf Me.start)
            th.Start()
        End If
    End Sub
    Private Sub BtnPause_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPause.Click
        Try
            'Pause the thread and the timer
            BtnStart.Enabled = False
            BtnPause.Enabled = False
            BtnResume.Enabled = True
            BtnAbort.Enabled = True
            BtnExit.Enabled = True
            ' Suspend is called only on a live thread; once start has returned, pausing just stops
            ' the timer and saves.
            If th.IsAlive Then
                th.Suspend()
            End If
            Timer1.Stop()
            ' Clamps the index so that linkList(currentLink) is valid. With an empty list the
            ' index becomes -1, the lookup throws, and the catch logs it without saving anything.
            If currentLink >= linkList.Count Then
                currentLink = linkList.Count - 1
            End If
            ' The link at currentLink is stored as the one still to process, together with its
            ' index.
            saveStatus(linkList(currentLink).ToString, "Paused", currentLink)
            ' The page in flight is included, so a later resume fetches it again.
            saveUnProcessedLinks()
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub
    Private Sub BtnResume_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnResume.Click
        Try
            BtnStart.Enabled = False
            BtnPause.Enabled = True
            BtnResume.Enabled = False
            BtnAbort.Enabled = True
            BtnExit.Enabled = False
            'resume the thread and timer again
            Timer1.Start()
            ' Both flags are tested because a suspend request may not have taken effect yet.
            ' Resume on a thread that is not suspended would throw.
            If (th.ThreadState And (System.Threading.ThreadState.Suspended Or System.Threading.ThreadState.SuspendRequested)) <> 0 Then
                th.Resume()
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub
    ''' <summary>
    ''' The status is saved only when currentLink points at a real link.
    ''' flagThreadAborted stops processDone from advancing; the worker thread itself is not stopped
    ''' here.
    ''' </summary>
    Private Sub BtnAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAbort.Click
        Try
            Dim intReply As Integer = 0
            intReply = MessageBox.Show("Are you sure to Abort !!!", "Abort ", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If intReply = DialogResult.Yes Then
                If linkList.Count > 0 AndAlso currentLink < linkList.Count Then
                    saveStatus(linkList(currentLink).ToString, "Aborted", currentLink)
                End If
                ' isAbortDone makes the close handler refresh the unfinished-jobs grid as well.
                isAbortDone = True
                flagThreadAborted = True

                BtnPause.Enabled = False
                BtnAbort.Enabled = False
                BtnExit.Enabled = True

            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub
    Private Sub BtnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnExit.Click
        Me.Close()
    End Sub
#End Region

#Region "Timer Tick Event"
    ''' <summary>
    ''' Runs every second while the crawl is active and rebuilds the labels and the grid from
    ''' currentLink and linkList.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Before the first advance, the base address is shown, because linkList(currentLink -
            ' 1) would be index -1.
            If currentLink = 0 Then
                Label1.Text = "Processing...."
                Label2.Text = "Currently Processing Link " & baseUri
                fillGrid()
            Else
                ' Adds one for the starting page; for example, 10 extracted links show as 11.
                Label1.Text = "Total Links Processed " & (totalLinkFound + 1).ToString
                If Not linkList Is Nothing Then
                    ' currentLink - 1 is the last link handed on. processDone has already moved
                    ' currentLink past it when this runs.
                    Label2.Text = "Currently Processing Link " & linkList(currentLink - 1).ToString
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
#End Region

#Region "Data Grid Load"

    ''' <summary>
    ''' The order matters: the output files must exist before the crawler writes to them, the
    ''' sitemap header is reduced before entries are appended and restored after, and the status
    ''' entry is removed only once the job is recorded as finished.
    ''' </summary>
    Private Sub start()
        Try
            createSitemap()
            If ishtmlsitemap Then
                createHtmlSitemap()
                createTagDetails()
            End If
            oldUrlset()
            startCrawlLink()
            ' Shown from the worker thread with the form as owner, so the steps after it wait
            ' until the user closes the box.
            MessageBox.Show(Me, "Done", "Resume Process " & projecttitle)
            isAbortDone = True
            changeUrlset()
            Timer1.Stop()
            ' After a completed run the project's entry leaves statusxml.xml, so it is no longer
            ' held as resumable.
            removeCrawlStatus()
            finishedJob()
            ' The upload happens after changeUrlset, so the file sent has the restored namespace
            ' header.
            uploadfile()
            If autoPing Then
                sendping()
            End If
            enableExitBtn()
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Each replacement matches the exact header text, so a file whose declaration or urlset tag
    ''' differs in spacing or attributes stays unchanged.
    ''' </summary>
    Private Sub oldUrlset()
        Try
            Dim reader As StreamReader = New StreamReader(System.IO.File.OpenRead(configfilelocation & "\sitemap.xml"))
            Dim strContent As String = reader.ReadToEnd()
            reader.Close()
            reader.Dispose()
            strContent = strContent.Replace("<?xml version=""1.0"" encoding=""UTF-8""?>", "<?xml version=""1.0""?>")
            strContent = strContent.Replace("<urlset xmlns=""http://www.google.com/schemas/sitemap/0.84"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.google.com/schemas/sitemap/0.84 http://www.google.com/schemas/sitemap/0.84/sitemap.xsd"">", "<urlset>")
            ' The text is shorter now, so the file is truncated before it is written.
            Dim wr As StreamWriter = New StreamWriter(System.IO.File.Create(configfilelocation & "\sitemap.xml"))
            wr.Write(strContent)
            wr.Close()
            wr.Dispose()
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Reverses oldUrlset and turns the plain declaration and the urlset tag back into their
    ''' namespaced form.
    ''' </summary>
    Private Sub changeUrlset()
        Try
            Dim reader As StreamReader = New StreamReader(System.IO.File.OpenRead(configfilelocation & "\sitemap.xml"))
            Dim strContent As String = reader.ReadToEnd()
            reader.Close()
            reader.Dispose()
            strContent = strContent.Replace("<?xml version=""1.0""?>", "<?xml version=""1.0"" encoding=""UTF-8""?>")
            strContent = strContent.Replace("<urlset>", "<urlset xmlns=""http://www.google.com/schemas/sitemap/0.84"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.google.com/schemas/sitemap/0.84 http://www.google.com/schemas/sitemap/0.84/sitemap.xsd"">")
            ' OpenWrite does not truncate; that is enough here because the replacements only
            ' lengthen the text, so the old content is fully overwritten.
            Dim wr As StreamWriter = New StreamWriter(System.IO.File.OpenWrite(configfilelocation & "\sitemap.xml"))
            wr.Write(strContent)
            wr.Close()
            wr.Dispose()
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Called from the worker thread, where InvokeRequired is True. It then re-enters itself
    ''' through the delegate on the UI thread, and Invoke waits for it to finish.
    ''' </summary>
    Private Sub enableExitBtn()
        Try
            If BtnExit.InvokeRequired Then
                Dim d As New enableExitButton(AddressOf enableExitBtn)
                Me.Invoke(d)
            Else
                BtnExit.Enabled = True
                BtnPause.Enabled = False
                BtnAbort.Enabled = False
            End If

        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    Public Delegate Sub enableExitButton()

    ''' <summary>
    ''' Clears and rebuilds every row on each tick, so the cost grows with currentLink.
    ''' </summary>
    Private Sub fillGrid()
        Try
            If currentLink > 0 Then
                dgridResult.Rows.Clear()
                Dim intCount As Integer
                ' With currentLink = 3, rows 0 and 1 are Processed and the loop leaves intCount at
                ' 2. With currentLink = 1, the loop does not run and intCount stays 0. Either way
                ' the Processing row is linkList(currentLink - 1).
                For intCount = 0 To currentLink - 2
                    Dim strRow As New DataGridViewRow
                    strRow.CreateCells(dgridResult)
                    strRow.Cells(0).Value = "Processed"
                    strRow.Cells(1).Value = linkList(intCount).ToString
                    dgridResult.Rows.Add(strRow)
                Next
                Dim objRow As New DataGridViewRow
                objRow.CreateCells(dgridResult)
                objRow.Cells(0).Value = "Processing"
                objRow.Cells(1).Value = linkList(intCount).ToString
                dgridResult.Rows.Add(objRow)

            ElseIf currentLink = 0 And dgridResult.Rows.Count = 0 Then
                Dim objRow As New DataGridViewRow
                objRow.CreateCells(dgridResult)
                objRow.Cells(0).Value = "Processing"
                objRow.Cells(1).Value = baseUri
                dgridResult.Rows.Add(objRow)
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

#End Region

#Region "Start Crawl Link"

    Private Sub startCrawlLink()
        Try
            ' baseUri must be absolute; otherwise New Uri throws, the catch logs it and no address
            ' reaches the crawler.
            startingUri = New Uri(baseUri)
            linkCount = linkCount + 1
            linkCrawler.SetPageTitle = PageTitle
            linkCrawler.SetTotalChars = totalChars
            linkCrawler.AddKeywordToPageTitle = useKeysWithTitle
            ' Keywords are passed only when the configured text is not blank; the list is split on
            ' commas without trimming.
            If htmlkeywords.Trim.Length > 0 Then
                linkCrawler.Keywords = htmlkeywords.Split(","c)
            End If
            linkCrawler.createHtmlPage = ishtmlsitemap
            linkCrawler.useQueryString = useQuery
            linkCrawler.robotsNoFollow = nofollow
            linkCrawler.useMetaTags = useMeta
            linkCrawler.SetTimeout = timeOut
            linkCrawler.SetLogFileLocation = configfilelocation
            ' getRobot must follow the assignment of startingUri, which it resolves against. It
            ' also runs before the first address is set, so the Disallow entries filter every link
            ' found afterwards.
            If robots Then
                getRobot()
            End If

            ' On a resume, the crawl continues at currentLink. For example, 52 loaded links with
            ' currentLink 40 start at linkList(40), while currentLink 52 is clamped to 51 and
            ' refetches the last link.
            If linkList.Count > 0 Then
                If currentLink >= linkList.Count Then
                    currentLink = linkList.Count - 1
                End If
                linkCrawler.SetUri = linkList(currentLink).ToString
            Else
                ' A fresh run makes the starting address entry 0 of the list, matching the page
                ' handed to the crawler.
                linkList.Add(startingUri)
                linkCrawler.SetUri = baseUri
            End If


        Catch ex As Exception
            log.write("Exception inside start2  " & ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Only the first User-agent line decides. It must contain * or equal, once trimmed, the agent
    ''' string that sendping sends. When it does, every Disallow line in the file is applied, not
    ''' only that group's. Each path is resolved against startingUri and stored as an absolute link in
    ''' hstblUnwantedLink. The indexer assignment overwrites duplicates, where Add would throw.
    ''' </summary>
    Private Sub getRobot()
        Dim robotContent As String
        Try
            ' The file name resolves against the starting address's directory, so a start at
            ' /shop/index.html reads /shop/robots.txt, while a start at the site root reads
            ' /robots.txt.
            Dim robotUri As Uri = New Uri(startingUri, "robots.txt")
            robotContent = linkCrawler.Download(robotUri.ToString())
            If Not robotContent Is Nothing AndAlso Not robotContent Is String.Empty Then
                Dim Matches As MatchCollection
                Dim StartCompile As Boolean = False
                ' Pull all lines under the User-Agent
                Matches = Regex.Matches(robotContent, "(?<k>User-agent\s*:)(?<i>.*)", RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
                If Matches.Count > 0 Then
                    If Matches.Item(0).Groups.Item(2).Value.IndexOf("*") > -1 Then
                        StartCompile = True
                    ElseIf Matches.Item(0).Groups.Item(2).Value.Trim = "Mozilla/6.0 (MSIE 6.0; Windows NT 5.1)" Then
                        StartCompile = True
                    End If
                End If

                If StartCompile Then
                    Matches = Regex.Matches(robotContent, "(?<k>Disallow\s*:)(?<i>.*)", RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
                    If Matches.Count > 0 Then
                        For intCnt As Integer = 0 To Matches.Count - 1
                            ' An empty Disallow value is skipped; for example, "Disallow:" adds
                            ' nothing.
                            If Matches.Item(intCnt).Groups.Item(2).Value.Trim <> "" Then
                                ' The value is resolved against startingUri, so "/private/"
                                ' becomes an absolute address on the start's host. Any link
                                ' containing that text is then rejected by chkUnwantedUri.
                                Dim disallowedUri As Uri = New Uri(startingUri, Matches.Item(intCnt).Groups.Item(2).Value)
                                hstblUnwantedLink(disallowedUri.ToString()) = disallowedUri.ToString()
                            End If
                        Next
                    End If
                End If

            End If

        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Crawler errors are only logged; they neither stop the crawl nor move currentLink.
    ''' </summary>
    Private Sub linkCrawler_errorOccur(ByVal err As System.Exception) Handles linkCrawler.errorOccur
        log.write(err.Message, configfilelocation)
    End Sub

    ''' <summary>
    ''' Runs once per fetched page. linkList(currentLink) is that page, so with the HTML sitemap on
    ''' it is recorded here before processDone moves currentLink; without it, links are recorded
    ''' when found, in storeLinkToArrayList. With nofollow set, a page that forbids following sets
    ''' flagThreadAborted, and processDone does not advance after that.
    ''' </summary>
    Private Sub linkCrawler_linkExtracted(ByVal objurl As urlClass) Handles linkCrawler.linkExtracted
        Try

            If ishtmlsitemap Then
                saveProcessedLinks(linkList(currentLink).ToString())
                saveHtmlSitemap(objurl.Url, objurl.Title, objurl.Description)
                saveKeyTagDetails(objurl)
            End If
            ' Only the crawler's linkLocal list is taken from the page; nothing else it returns is
            ' queued.
            extractedLinks = objurl.linkLocal
            storeLinkToArrayList(extractedLinks)
            If nofollow Then
                If objurl.RobotFollowOK() = False Then
                    flagThreadAborted = True
                End If
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Moves past the page just crawled, then skips every following link that check rejects.
    ''' Skipped links are still written to sitemap.xml with the HTML sitemap on (without it they were
    ''' written when found) but are never fetched. The first link that
    ''' passes is handed to the crawler, which later raises processDone again. When the list runs
    ''' out, or checkLink_Count says Max. links is reached, no new Uri is set and the chain ends.
    ''' </summary>
    Private Sub linkCrawler_processDone(ByVal result As Integer) Handles linkCrawler.processDone
        Try
            ' Once the crawl is flagged to stop, no further links are processed.
            If flagThreadAborted = True Then Exit Sub
            currentLink = currentLink + 1
            Do While linkList.Count > currentLink
                ' check returns True for a link to skip, so the loop stops at the first link that
                ' may be fetched.
                If check(CType(linkList(currentLink), Uri)) = False Then Exit Do

                If ishtmlsitemap Then saveProcessedLinks(linkList(currentLink).ToString())
                ' For example, after page 5 the index becomes 6. If 6 ends in a blocked extension
                ' and 7 is on another host, both are passed over and 8 is handed on.
                currentLink = currentLink + 1
            Loop

            ' The limit test uses the index after skipping, so skipped links count toward Max.
            ' links too.
            If linkList.Count > currentLink AndAlso Not checkLink_Count() Then
                linkCount = linkCount + 1
                linkCrawler.SetUri = linkList(currentLink).ToString
            End If

        Catch ex As Exception
            log.write("Exception in processdone " & ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' True means stop. With maxlinks 100, index 100 is never handed on, and a limit of 0 ends the
    ''' crawl after the first page.
    ''' </summary>
    Private Function checkLink_Count() As Boolean
        If currentLink >= totalLinksToCrawl Then Return True
        Return False
    End Function

    Private Sub storeLinkToArrayList(ByVal extractedLinks As ArrayList)
        Try
            If Not extractedLinks Is Nothing Then
                ' Counts every extracted link, before any rejection or duplicate test.
                totalLinkFound = totalLinkFound + extractedLinks.Count
                For Each uriLink In extractedLinks
                    ' chk the url is external or not ,chk any criteria to ignore the link, then add it into the arraylist
                    currentUri = New Uri(startingUri, uriLink.ToString)
                    ' Contains compares Uri values by scanning the whole list, so each addition
                    ' takes time in proportion to the list's length.
                    If chkUnwantedUri(currentUri.ToString()) = False AndAlso linkList.Contains(currentUri) = False Then
                        linkList.Add(currentUri)
                        ' Without the HTML sitemap, a link is written to sitemap.xml the moment it
                        ' is accepted, before it is fetched.
                        If Not ishtmlsitemap Then saveProcessedLinks(currentUri.ToString())
                    End If
                Next
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' True means skip. A link from another host always returns True here, even when
    ''' includeExternal let it into the list, so such links are listed but never fetched.
    ''' </summary>
    Private Function check(ByVal uri As Uri) As Boolean
        Dim blnResult As Boolean = False
        Try
            If Not hstblUnwantedLinkExt Is Nothing AndAlso hstblUnwantedLinkExt.Count > 0 Then
                For Each strext As Object In hstblUnwantedLinkExt.Keys
                    ' The test runs on the full address text, so "file.pdf?x=1" does not match
                    ' ".pdf".
                    If uri.ToString().EndsWith(strext.ToString) Then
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
        ' If an exception occurs, the value set up to that point is returned.
        Return blnResult
    End Function

    ''' <summary>
    ''' The entity text is inserted through InnerXml, which turns it back into plain characters. For
    ''' example, "a?x=1&amp;y=2" becomes "a?x=1&amp;amp;y=2" and is stored as "a?x=1&amp;y=2".
    ''' EscapeUriString then percent-encodes characters such as spaces while leaving &amp; and ;
    ''' intact.
    ''' </summary>
    Private Function entityEscape(ByVal strUrl As String) As String
        strUrl = strUrl.Replace("&", "&amp;")
        strUrl = strUrl.Replace("<", "&lt;")
        strUrl = strUrl.Replace(">", "&gt;")
        strUrl = strUrl.Replace(Chr(34), "&quot;")
        strUrl = strUrl.Replace("'", "&apos;")
        strUrl = System.Uri.EscapeUriString(strUrl)
        Return strUrl
    End Function

    ''' <summary>
    ''' True means reject. A link fails when it is on another host and external links are excluded,
    ''' or when it contains any key of hstblUnwantedLink.
    ''' </summary>
    Public Function chkUnwantedUri(ByVal link As String) As Boolean

        Try
            Dim uriLink As New Uri(link)
            'Check for same base domain
            If startingUri.Host <> uriLink.Host AndAlso Not includeExternal Then
                Return True
            End If
            'check for unwanted links
            If Not hstblUnwantedLink Is Nothing AndAlso hstblUnwantedLink.Count > 0 Then
                For Each path As String In hstblUnwantedLink.Keys()
                    ' The test is a case-sensitive substring match anywhere in the link, host
                    ' included, so the word "login" also rejects an address whose host contains
                    ' it.
                    If link.IndexOf(path) > -1 Then
                        Return True
                    End If
                Next
            End If
            Return False
        Catch ex As Exception
            ' After the exception is logged, the function ends without a Return and yields False,
            ' so the link is kept.
            log.write(ex.Message, configfilelocation)
        End Try

    End Function

#End Region

#Region "XML Saving Functions"

    ''' <summary>
    ''' Keeps one url entry per project in statusxml.xml next to the executable. An entry matches
    ''' when its startinglink text equals projecttitle. Matching entries are updated in place;
    ''' otherwise a new entry is appended. linknum and linkList.Count become text through implicit
    ''' conversion.
    ''' </summary>
    Public Sub saveStatus(ByVal processedlink As String, ByVal status As String, ByVal linknum As Integer)
        Try
            Dim statusdoc As New XmlDocument()
            Dim declarationNode As XmlNode
            Dim root As XmlNode
            Dim isNewEntry As Boolean
            Dim child As XmlNode
            Dim urlnode As XmlNode
            If Not File.Exists(Application.StartupPath & "\statusxml.xml") Then
                declarationNode = statusdoc.CreateXmlDeclaration("1.0", "", "")
                statusdoc.AppendChild(declarationNode)
                ' The new root is not yet attached; the AppendChild before Save attaches it.
                root = statusdoc.CreateNode(XmlNodeType.Element, "root", "root", "")
            Else
                statusdoc.XmlResolver = Nothing
                statusdoc.Load(Application.StartupPath & "\statusxml.xml")
                root = statusdoc.DocumentElement
            End If
            isNewEntry = True
            Dim folderNode As XmlNode
            Dim unprocessedLinkNode As XmlNode
            Dim linkNumNode As XmlNode
            Dim startinglinkNode As XmlNode
            Dim statusNode As XmlNode
            Dim totalLinksFoundNode As XmlNode
            If root.HasChildNodes Then
                For Each child In root.ChildNodes
                    If child.HasChildNodes Then
                        ' An element without a startinglink child makes the indexer return Nothing
                        ' and throw, so the status is not saved.
                        If projecttitle = child("startinglink").InnerText() Then
                            isNewEntry = False
                            child("folderpath").InnerText = configfilelocation
                            child("unprocessedlink").InnerText = processedlink
                            child("status").InnerText = status
                            child("linknumber").InnerText = linknum
                            child("totallinks").InnerText = linkList.Count
                        End If
                    End If
                Next
            End If
            If isNewEntry Then
                urlnode = statusdoc.CreateNode(XmlNodeType.Element, "url", "url", "")
                startinglinkNode = statusdoc.CreateNode(XmlNodeType.Element, "startinglink", "startinglink", "")
                folderNode = statusdoc.CreateNode(XmlNodeType.Element, "folderpath", "folderpath", "")
                linkNumNode = statusdoc.CreateNode(XmlNodeType.Element, "linknumber", "linknumber", "")
                unprocessedLinkNode = statusdoc.CreateNode(XmlNodeType.Element, "unprocessedlink", "unprocessedlink", "")
                statusNode = statusdoc.CreateNode(XmlNodeType.Element, "status", "status", "")
                totalLinksFoundNode = statusdoc.CreateNode(XmlNodeType.Element, "totallinks", "totallinks", "")

                startinglinkNode.InnerText() = projecttitle
                folderNode.InnerText() = configfilelocation
                unprocessedLinkNode.InnerText = processedlink
                statusNode.InnerText = status
                linkNumNode.InnerText() = linknum
                totalLinksFoundNode.InnerText() = linkList.Count

                urlnode.AppendChild(startinglinkNode)
                urlnode.AppendChild(folderNode)
                urlnode.AppendChild(unprocessedLinkNode)
                urlnode.AppendChild(statusNode)
                urlnode.AppendChild(linkNumNode)
                urlnode.AppendChild(totalLinksFoundNode)
                root.AppendChild(urlnode)
            End If
            ' For a loaded file, root is already the document element; AppendChild removes it and
            ' adds it back at the same place.
            statusdoc.AppendChild(root)
            statusdoc.Save(Application.StartupPath & "\statusxml.xml")
            statusdoc = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites unprocessed.txt with every link from currentLink to the end, one per line.
    ''' FileMode.Create empties the file first, so an empty range leaves an empty file.
    ''' </summary>
    Public Sub saveUnProcessedLinks()
        Dim i As Integer
        Dim unprocessedLinks As String
        Try
            unprocessedLinks = String.Empty
            For i = currentLink To linkList.Count - 1
                unprocessedLinks &= linkList(i).ToString() & vbCrLf
            Next
            Dim wr As New StreamWriter(System.IO.File.Open(configfilelocation & "\unprocessed.txt", FileMode.Create))
            wr.Write(unprocessedLinks)
            wr.Close()
            wr.Dispose()
            wr = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Created only when absent, so a resumed project keeps its saved entries. Its root is the
    ''' plain urlset tag that oldUrlset also produces.
    ''' </summary>
    Private Sub createSitemap()
        Try
            If Not System.IO.File.Exists(configfilelocation & "\sitemap.xml") Then
                Dim sitemapdoc As New XmlDocument()
                Dim sitemapNode As XmlNode
                sitemapNode = sitemapdoc.CreateXmlDeclaration("1.0", "", "")
                sitemapdoc.AppendChild(sitemapNode)
                Dim sitemapRoot As XmlNode
                sitemapRoot = sitemapdoc.CreateNode(XmlNodeType.Element, "urlset", "urlset", "")
                sitemapdoc.AppendChild(sitemapRoot)
                sitemapdoc.Save(configfilelocation & "\sitemap.xml")
                sitemapdoc = Nothing
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' The whole sitemap is loaded, extended by one entry and saved again for each link, so each
    ''' save takes longer as the file grows.
    ''' </summary>
    Private Sub saveProcessedLinks(ByVal link As String)
        Try
            Dim sitemapdoc As New XmlDocument()
            Dim sitemapRoot As XmlNode
            sitemapdoc.XmlResolver = Nothing
            sitemapdoc.Load(configfilelocation & "\sitemap.xml")
            sitemapRoot = sitemapdoc.DocumentElement
            Dim urlNode As XmlNode
            Dim loc As XmlNode
            Dim lastmod As XmlNode
            Dim changefreq As XmlNode
            Dim priority As XmlNode

            urlNode = sitemapdoc.CreateNode(XmlNodeType.Element, "url", "url", "")
            loc = sitemapdoc.CreateNode(XmlNodeType.Element, "loc", "loc", "")
            lastmod = sitemapdoc.CreateNode(XmlNodeType.Element, "lastmod", "lastmod", "")
            changefreq = sitemapdoc.CreateNode(XmlNodeType.Element, "changefreq", "changefreq", "")
            priority = sitemapdoc.CreateNode(XmlNodeType.Element, "priority", "priority", "")

            ' InnerXml parses the escaped text back, so the loc holds the original characters
            ' apart from the percent-encoding.
            loc.InnerXml = entityEscape(link)
            ' When the config had no sitemap values, these three fields are Nothing and the
            ' elements are written empty.
            lastmod.InnerText = modDate
            changefreq.InnerText = freq
            priority.InnerText = linkPriority

            urlNode.AppendChild(loc)
            urlNode.AppendChild(lastmod)
            urlNode.AppendChild(changefreq)
            urlNode.AppendChild(priority)

            sitemapRoot.AppendChild(urlNode)
            sitemapdoc.AppendChild(sitemapRoot)
            sitemapdoc.Save(configfilelocation & "\sitemap.xml")
            sitemapdoc = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Created only when absent, with an empty root that findKeywordNode searches.
    ''' </summary>
    Private Sub createTagDetails()
        Try
            If Not System.IO.File.Exists(configfilelocation & "\keytag.xml") Then
                Dim detailsdoc As New XmlDocument()
                Dim detailsnode As XmlNode
                detailsnode = detailsdoc.CreateXmlDeclaration("1.0", "", "")
                detailsdoc.AppendChild(detailsnode)
                Dim detailsRoot As XmlNode
                detailsRoot = detailsdoc.CreateNode(XmlNodeType.Element, "root", "root", "")
                detailsdoc.AppendChild(detailsRoot)
                detailsdoc.Save(configfilelocation & "\keytag.xml")
                detailsdoc = Nothing
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first root/keyword element whose key attribute equals the given key exactly
    ''' (case-sensitive), or Nothing.
    ''' </summary>
    Private Function findKeywordNode(ByVal doc As XmlDocument, ByVal key As String) As XmlNode
        For Each keywordNode As XmlNode In doc.SelectNodes("root/keyword")
            If Not keywordNode.Attributes("key") Is Nothing AndAlso keywordNode.Attributes("key").Value = key Then
                Return keywordNode
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes one keytag element per counted keyword on the page and groups the elements under a
    ''' keyword element with a matching key attribute. keytag.xml is loaded and saved once per page.
    ''' </summary>
    Private Sub saveKeyTagDetails(ByVal objurl As urlClass)
        Try
            If Not objurl.tagCountList Is Nothing Then

                Dim xmldoc As New XmlDocument()
                Dim xmlNode As XmlNode
                xmldoc.XmlResolver = Nothing
                xmldoc.Load(configfilelocation & "\keytag.xml")
                xmlNode = xmldoc.DocumentElement


                For Each tagcount As htmlTagCount In objurl.tagCountList
                    Dim pagekey As String
                    Dim mainNode As XmlNode
                    Dim locNode As XmlNode
                    Dim titleNode As XmlNode
                    Dim boldNode As XmlNode
                    Dim italicNode As XmlNode
                    Dim heading1Node As XmlNode
                    Dim heading2Node As XmlNode
                    Dim heading3Node As XmlNode
                    Dim heading4Node As XmlNode
                    Dim heading5Node As XmlNode
                    Dim heading6Node As XmlNode
                    Dim otherNode As XmlNode
                    Dim pageSizeNode As XmlNode

                    mainNode = xmldoc.CreateNode(XmlNodeType.Element, "keytag", "keytag", "")
                    locNode = xmldoc.CreateNode(XmlNodeType.Element, "loc", "loc", "")
                    titleNode = xmldoc.CreateNode(XmlNodeType.Element, "title", "title", "")
                    boldNode = xmldoc.CreateNode(XmlNodeType.Element, "bold", "bold", "")
                    italicNode = xmldoc.CreateNode(XmlNodeType.Element, "italic", "italic", "")
                    heading1Node = xmldoc.CreateNode(XmlNodeType.Element, "H1", "H1", "")
                    heading2Node = xmldoc.CreateNode(XmlNodeType.Element, "H2", "H2", "")
                    heading3Node = xmldoc.CreateNode(XmlNodeType.Element, "H3", "H3", "")
                    heading4Node = xmldoc.CreateNode(XmlNodeType.Element, "H4", "H4", "")
                    heading5Node = xmldoc.CreateNode(XmlNodeType.Element, "H5", "H5", "")
                    heading6Node = xmldoc.CreateNode(XmlNodeType.Element, "H6", "H6", "")
                    otherNode = xmldoc.CreateNode(XmlNodeType.Element, "other", "other", "")
                    pageSizeNode = xmldoc.CreateNode(XmlNodeType.Element, "pagesize", "pagesize", "")

                    pagekey = tagcount.keyword
                    locNode.InnerText = objurl.Url
                    titleNode.InnerText = tagcount.title
                    boldNode.InnerText = tagcount.bold
                    italicNode.InnerText = tagcount.italic
                    heading1Node.InnerText = tagcount.h1
                    heading2Node.InnerText = tagcount.h2
                    heading3Node.InnerText = tagcount.h3
                    heading4Node.InnerText = tagcount.h4
                    heading5Node.InnerText = tagcount.h5
                    heading6Node.InnerText = tagcount.h6
                    otherNode.InnerText = tagcount.other
                    ' The page size comes from the page, not from the tag count, so every keytag
                    ' element from one page carries the same value.
                    pageSizeNode.InnerText = objurl.Size

                    mainNode.AppendChild(locNode)
                    mainNode.AppendChild(titleNode)
                    mainNode.AppendChild(boldNode)
                    mainNode.AppendChild(italicNode)
                    mainNode.AppendChild(heading1Node)
                    mainNode.AppendChild(heading2Node)
                    mainNode.AppendChild(heading3Node)
                    mainNode.AppendChild(heading4Node)
                    mainNode.AppendChild(heading5Node)
                    mainNode.AppendChild(heading6Node)
                    mainNode.AppendChild(otherNode)
                    mainNode.AppendChild(pageSizeNode)

                    Dim keywordNode As XmlNode = findKeywordNode(xmldoc, pagekey)
                    If Not keywordNode Is Nothing Then
                        ' Appending the existing keyword element to the root moves it to the end,
                        ' so the most recently updated keyword comes last.
                        keywordNode.AppendChild(mainNode)
                        xmlNode.AppendChild(keywordNode)
                    Else
                        Dim firstlevel As XmlNode = xmldoc.CreateNode(XmlNodeType.Element, "keyword", "keyword", "")
                        Dim pageattribute As XmlAttribute = xmldoc.CreateAttribute("key")
                        pageattribute.Value = pagekey
                        firstlevel.Attributes.Append(pageattribute)
                        firstlevel.AppendChild(mainNode)
                        xmlNode.AppendChild(firstlevel)
                    End If
                Next
                xmldoc.AppendChild(xmlNode)
                xmldoc.Save(configfilelocation & "\keytag.xml")
                xmldoc = Nothing
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Same as createTagDetails, but for keysearch.xml.
    ''' </summary>
    Private Sub createSearchDetails()
        Try
            If Not System.IO.File.Exists(configfilelocation & "\keysearch.xml") Then
                Dim detailsdoc As New XmlDocument()
                Dim detailsnode As XmlNode
                detailsnode = detailsdoc.CreateXmlDeclaration("1.0", "", "")
                detailsdoc.AppendChild(detailsnode)
                Dim detailsRoot As XmlNode
                detailsRoot = detailsdoc.CreateNode(XmlNodeType.Element, "root", "root", "")
                detailsdoc.AppendChild(detailsRoot)
                detailsdoc.Save(configfilelocation & "\keysearch.xml")
                detailsdoc = Nothing
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' writeSearchDetail loads and saves keysearch.xml once for each key/description pair.
    ''' </summary>
    Private Sub saveSearchDetails(ByVal objurl As urlClass)
        Try
            If Not objurl.keydescList Is Nothing Then
                For Each keydesc As keyDesc In objurl.keydescList
                    Call writeSearchDetail(objurl.Title, keydesc.key, keydesc.desc, objurl.Url, objurl.Size.ToString)
                Next
            End If

        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    Private Sub writeSearchDetail(ByVal pagetitle As String, ByVal key As String, ByVal desc As String, ByVal link As String, ByVal pagesize As String)
        Try

            Dim xmldoc As New XmlDocument()
            Dim xmlRoot As XmlNode
            xmldoc.XmlResolver = Nothing
            xmldoc.Load(configfilelocation & "\keysearch.xml")
            xmlRoot = xmldoc.DocumentElement
            Dim keyNode As XmlNode
            Dim titleNode As XmlNode
            Dim descriptionNode As XmlNode
            Dim urlNode As XmlNode
            Dim sizeNode As XmlNode

            ' The key element holds no key text; the key is kept on the enclosing keyword
            ' element's attribute.
            keyNode = xmldoc.CreateNode(XmlNodeType.Element, "key", "key", "")
            titleNode = xmldoc.CreateNode(XmlNodeType.Element, "title", "title", "")
            descriptionNode = xmldoc.CreateNode(XmlNodeType.Element, "description", "description", "")
            urlNode = xmldoc.CreateNode(XmlNodeType.Element, "url", "url", "")
            sizeNode = xmldoc.CreateNode(XmlNodeType.Element, "size", "size", "")

            titleNode.InnerText = pagetitle
            descriptionNode.InnerText = desc
            urlNode.InnerText = link
            sizeNode.InnerText = pagesize

            keyNode.AppendChild(titleNode)
            keyNode.AppendChild(descriptionNode)
            keyNode.AppendChild(urlNode)
            keyNode.AppendChild(sizeNode)
            Dim keywordNode As XmlNode = findKeywordNode(xmldoc, key)
            If Not keywordNode Is Nothing Then
                keywordNode.AppendChild(keyNode)
                ' As in saveKeyTagDetails, an existing keyword element moves to the end of the
                ' root.
                xmlRoot.AppendChild(keywordNode)
            Else
                Dim firstlevel As XmlNode = xmldoc.CreateNode(XmlNodeType.Element, "keyword", "keyword", "")
                Dim linkAttribute As XmlAttribute = xmldoc.CreateAttribute("key")
                linkAttribute.Value = key
                firstlevel.Attributes.Append(linkAttribute)
                firstlevel.AppendChild(keyNode)
                xmlRoot.AppendChild(firstlevel)
            End If

            xmldoc.AppendChild(xmlRoot)
            xmldoc.Save(configfilelocation & "\keysearch.xml")
            xmldoc = Nothing

        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same match on startinglink as saveStatus.
    ''' </summary>
    Private Sub removeCrawlStatus()
        Try
            Dim statusdoc As New XmlDocument()
            Dim statusRoot As XmlNode
            If File.Exists(Application.StartupPath & "\statusxml.xml") Then
                statusdoc.XmlResolver = Nothing
                statusdoc.Load(Application.StartupPath & "\statusxml.xml")
                statusRoot = statusdoc.DocumentElement

                If statusRoot.HasChildNodes Then
                    Dim child As XmlNode = Nothing
                    For Each child In statusRoot.ChildNodes
                        If child.HasChildNodes Then
                            If projecttitle = child("startinglink").InnerText() Then
                                statusRoot.RemoveChild(child)
                            End If
                        End If
                    Next
                End If
                ' The file is saved even when no entry matched.
                statusdoc.Save(Application.StartupPath & "\statusxml.xml")
            End If
            statusdoc = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    ''' <summary>
    ''' Appends the address as a new line, reading and rewriting the whole file each time.
    ''' </summary>
    Private Sub createUrlOnly(ByVal url As String)
        Dim strFile As String = configfilelocation & "\urls.txt"
        Try
            If Not System.IO.File.Exists(strFile) Then
                ' Create returns an open stream, which is closed at once so the reader below can
                ' open the file.
                File.Create(strFile).Close()
            End If

            Dim sr As New StreamReader(strFile)
            Dim strContent As String = sr.ReadToEnd()
            sr.Close()
            sr = Nothing
            ' A line break is added only after existing content, so the file never starts with an
            ' empty line.
            If strContent <> "" Then
                strContent &= vbCrLf
            End If
            strContent &= url
            Dim sw As New StreamWriter(strFile)
            sw.Write(strContent)
            sw.Close()
            sw = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a new entry on every call, without checking for an existing entry for the project.
    ''' totallinks holds currentLink, the index reached.
    ''' </summary>
    Private Sub finishedJob()
        Try
            Dim jobsdoc As New XmlDocument()
            Dim xmlRoot As XmlNode
            Dim urlnode As XmlNode
            Dim startinglinkNode As XmlNode
            Dim folderNode As XmlNode
            Dim creationdateNode As XmlNode
            Dim totallinksNode As XmlNode
            Dim startingUriNode As XmlNode
            If File.Exists(Application.StartupPath & "\finishedjobs.xml") Then
                jobsdoc.XmlResolver = Nothing
                jobsdoc.Load(Application.StartupPath & "\finishedjobs.xml")
                xmlRoot = jobsdoc.DocumentElement
            Else
                Dim declarationNode As XmlNode
                declarationNode = jobsdoc.CreateXmlDeclaration("1.0", "", "")
                jobsdoc.AppendChild(declarationNode)
                xmlRoot = jobsdoc.CreateNode(XmlNodeType.Element, "root", "root", "")
            End If
            urlnode = jobsdoc.CreateNode(XmlNodeType.Element, "url", "url", "")

            startinglinkNode = jobsdoc.CreateNode(XmlNodeType.Element, "startinglink", "startinglink", "")
            folderNode = jobsdoc.CreateNode(XmlNodeType.Element, "folderpath", "folderpath", "")
            creationdateNode = jobsdoc.CreateNode(XmlNodeType.Element, "creationdate", "creationdate", "")
            totallinksNode = jobsdoc.CreateNode(XmlNodeType.Element, "totallinks", "totallinks", "")
            startingUriNode = jobsdoc.CreateNode(XmlNodeType.Element, "startingUri", "startingUri", "")

            startinglinkNode.InnerText() = projecttitle
            folderNode.InnerText() = configfilelocation
            ' Written in the current culture's date format.
            creationdateNode.InnerText = DateTime.Now.ToString()
            totallinksNode.InnerText() = currentLink.ToString()
            startingUriNode.InnerText() = baseUri

            urlnode.AppendChild(startinglinkNode)
            urlnode.AppendChild(folderNode)
            urlnode.AppendChild(creationdateNode)
            urlnode.AppendChild(totallinksNode)
            urlnode.AppendChild(startingUriNode)
            xmlRoot.AppendChild(urlnode)
            jobsdoc.AppendChild(xmlRoot)
            jobsdoc.Save(Application.StartupPath & "\finishedjobs.xml")
            jobsdoc = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

#End Region

#Region "Html Sitemap"

    ''' <summary>
    ''' Leaves an empty file; saveHtmlSitemap writes the page skeleton on its first call.
    ''' </summary>
    Public Sub createHtmlSitemap()
        Try
            If Not File.Exists(configfilelocation & "\sitemap.html") Then
                File.Create(configfilelocation & "\sitemap.html").Close()
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try

    End Sub

    Public Sub saveHtmlSitemap(ByVal loc As String, ByVal title As String, ByVal description As String)
        Dim content As String = ""
        Try
            ' The inner catch means a failed read leaves content empty, so the skeleton is used
            ' and the file is rewritten from it.
            Try
                Dim reader As New StreamReader(File.OpenRead(configfilelocation & "\sitemap.html"))
                content = reader.ReadToEnd
                reader.Close()
                reader.Dispose()
                reader = Nothing
            Catch ex As Exception
                log.write(ex.Message, configfilelocation)
            End Try
            If content = "" Then
                content = "<html><head><title>HTML Sitemap</title></head><body></body></html>"
            End If
            ' Inserts before the first "</body>". Without one, IndexOf returns -1, Insert throws,
            ' and nothing is written. Address, title and description are HTML-encoded, and a
            ' Nothing title or description throws at Trim.
            content = content.Insert(content.IndexOf("</body>"), "<p><a href='" & WebUtility.HtmlEncode(loc) & "'>" & WebUtility.HtmlEncode(title.Trim()) & "</a><br>" & WebUtility.HtmlEncode(description.Trim()) & "</p>")
            ' OpenWrite keeps the old length, which is enough because the content only grows.
            Dim wr As StreamWriter = New StreamWriter(File.OpenWrite(configfilelocation & "\sitemap.html"))
            wr.Write(content)
            wr.Close()
            wr.Dispose()
            wr = Nothing
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

#End Region

#Region "Upload"
    ''' <summary>
    ''' Each existing output file is sent with its own FtpClient, using the same trimmed host and
    ''' credentials.
    ''' </summary>
    Public Sub uploadfile()
        Try
            If isftpupload Then
                If File.Exists(configfilelocation & "\sitemap.xml") Then
                    Dim ftp As New FtpClient
                    ftp.uploadF(strhost.Trim(), configfilelocation & "\sitemap.xml", struser.Trim(), strpassword.Trim())
                    ftp = Nothing
                End If
                If File.Exists(configfilelocation & "\sitemap.html") Then
                    Dim ftp As New FtpClient
                    ftp.uploadF(strhost.Trim(), configfilelocation & "\sitemap.html", struser.Trim(), strpassword.Trim())
                    ftp = Nothing
                End If
            End If
        Catch ex As Exception
            log.write(ex.Message, configfilelocation)
        End Try
    End Sub

    Private Sub sendping()
        Try
            ' sitemap.xml resolves against the start's directory, the same rule used for
            ' robots.txt.
            Dim url As Uri = New Uri(startingUri, "sitemap.xml")
            ' EscapeDataString encodes the ":" and "/" characters of the address so it fits as one
            ' query value.
            Dim strurl As String = System.Uri.EscapeDataString(url.ToString)
            Dim objResp As HttpWebResponse = Nothing
            Dim objReq As HttpWebRequest
            objReq = CType(HttpWebRequest.Create("http://www.google.com/webmasters/sitemaps/ping?sitemap=" & strurl), _
                           HttpWebRequest)
            objReq.AllowAutoRedirect = False
            objReq.MaximumAutomaticRedirections = 1
            ' The same agent text that getRobot accepts in a User-agent line.
            objReq.UserAgent = "Mozilla/6.0 (MSIE 6.0; Windows NT 5.1)"
            objReq.KeepAlive = True
            ' Seconds to milliseconds; the default of 30 gives 30000.
            objReq.Timeout = timeOut * 1000
            objReq.Method = "GET"
            Try
                objResp = CType(objReq.GetResponse(), HttpWebResponse)
                objResp.Close()
            Catch ex As WebException
                log.write("Exception in ping " & ex.Message, configfilelocation)
            End Try
            Return
        Catch ex As Exception
            log.write("Exception in sendping " & ex.Message, configfilelocation)
        End Try
    End Sub

#End Region

End Class
