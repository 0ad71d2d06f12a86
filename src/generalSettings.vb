''' <summary>
''' Lets the user edit the default sitemap crawl settings and a working folder, keeping each in its
''' own small XML file in the application's startup folder. On load, loadConfiguration copies
''' defaultSitemapSettings.xml into the controls and loadfoldername fills the folder box from
''' workingfolder.xml, and both give up silently on any error. Save checks that a frequency is
''' chosen and formats the date. It then rewrites the settings through updateConfiguration when the
''' file exists, or saveConfiguration when it doesn't, stores the folder and closes. Closing by any
''' route re-enables the main form's menu strip and tool strip.
''' </summary>
Public Class generalSettings


    ''' <summary>
    ''' Folder that holds the settings file; savefolder and loadfoldername read
    ''' Application.StartupPath directly, so both files sit side by side.
    ''' </summary>
    Dim configFileLocation As String = Application.StartupPath

    ''' <summary>
    ''' Runs for Save, Close and the window's own close button alike, so the main form's strips come
    ''' back however this form is dismissed.
    ''' </summary>
    Private Sub generalSettings_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Main.MenuStrip.Enabled = True
        Main.ToolStrip.Enabled = True
    End Sub

    ''' <summary>
    ''' Both methods catch their own errors, so a broken settings file still lets the folder box be
    ''' filled.
    ''' </summary>
    Private Sub generalSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call loadConfiguration()

            Call loadfoldername()

        Catch ex As Exception

        End Try


    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try

            ' A freq value in the file that isn't in the list loads as index -1, so this also
            ' catches such settings.
            If udFrequency.SelectedIndex = -1 Then
                MessageBox.Show(Me, "Please select frequency", "Check frequency", MessageBoxButtons.OK, MessageBoxIcon.Error)
                udFrequency.Focus()
                Exit Sub
            End If

            Dim strsitemapDay As String
            Dim strsitemapMonth As String

            Dim strsitemapFrequency As String = udFrequency.SelectedItem.ToString
            Dim strsitemapPriority As String = udPriority.Value.ToString
            ' These rely on implicit conversion: the up-down value's text becomes an Integer here,
            ' and the timeout turns back into a string when passed as strTimeout.
            Dim strsitemapTimeout As Integer = udTimeOut.Value.ToString
            Dim strsitemapMaxLink As Integer = udMaxLink.Value.ToString
            Dim strsitemapDate As String

            Dim strsitemapYear As String

            Dim incExternal As Boolean = chkIncludeExtLinks.Checked
            Dim isRobot As Boolean = chkObeyRobots.Checked
            Dim isNoFollow As Boolean = chkNoFollow.Checked
            Dim isQuery As Boolean = chkQueryString.Checked

            strsitemapDay = dtUpdated.Value.Day
            strsitemapMonth = dtUpdated.Value.Month
            strsitemapYear = dtUpdated.Value.Year

            ' Pads to two digits so the stored date is year-month-day with fixed widths, e.g. day
            ' 5 and month 3 become "05" and "03". loadConfiguration splits this string on "-" in
            ' that same order.
            If strsitemapDay.Length = 1 Then strsitemapDay = "0" & strsitemapDay
            If strsitemapMonth.Length = 1 Then strsitemapMonth = "0" & strsitemapMonth

            strsitemapDate = strsitemapYear & "-" & strsitemapMonth & "-" & strsitemapDay

            ' Editing an existing file leaves any other elements in it alone; a file is built from
            ' scratch only when none exists yet.
            If IO.File.Exists(configFileLocation & "\defaultSitemapSettings.xml") Then
                Call updateConfiguration(incExternal, strsitemapMaxLink, strsitemapDate, strsitemapFrequency, strsitemapPriority, strsitemapTimeout, isRobot, isNoFollow, isQuery)
            Else
                Call saveConfiguration(incExternal, strsitemapMaxLink, strsitemapDate, strsitemapFrequency, strsitemapPriority, strsitemapTimeout, isRobot, isNoFollow, isQuery)
            End If

            ' The settings file is already written by this point, so an empty folder keeps the
            ' form open without undoing those settings.
            If txtworkingfolder.Text.Trim.Length > 0 Then
                Call savefolder(txtworkingfolder.Text)
            Else
                MessageBox.Show(Me, "Invalid/Empty directory" & vbNewLine & "Please check", "Check directory", MessageBoxButtons.OK, MessageBoxIcon.Error)
                btnBrowseFolder.Focus()
                Exit Sub
            End If
            MessageBox.Show(Me, "Default configuration saved", "Default configuration")
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#Region "Configuration Settings"

    ''' <summary>
    ''' Builds a root element with one child per setting and saves it to the startup folder.
    ''' Booleans and the link count become text by implicit conversion, so flags are stored as
    ''' "True" or "False", the form loadConfiguration reads back.
    ''' </summary>
    Private Sub saveConfiguration(ByVal includeExternal As Boolean, ByVal totallink As Integer, ByVal strDate As String, ByVal strFrequency As String, ByVal strPriority As String, ByVal strTimeout As String, ByVal obeyRobots As Boolean, ByVal obeyNoFollow As Boolean, ByVal includeQueryString As Boolean)

        Try
            Dim xmlDoc As New Xml.XmlDocument
            Dim xmlDeclaration As Xml.XmlNode = xmlDoc.CreateXmlDeclaration("1.0", "", "")
            xmlDoc.AppendChild(xmlDeclaration)

            Dim rootNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "root", "root", "")
            Dim lastmodNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "lastmod", "lastmod", "")
            Dim freqNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "freq", "freq", "")
            Dim priorityNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "priority", "priority", "")
            Dim maxlinksNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "maxlinks", "maxlinks", "")
            Dim timeoutNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "timeout", "timeout", "")
            Dim externalNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "external", "external", "")

            Dim robotsNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "robots", "robots", "")
            Dim nofollowNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "nofollow", "nofollow", "")
            Dim querystringNode As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "querystring", "querystring", "")

            lastmodNode.InnerText = strDate
            freqNode.InnerText = strFrequency
            priorityNode.InnerText = strPriority
            maxlinksNode.InnerText = totallink
            timeoutNode.InnerText = strTimeout
            externalNode.InnerText = includeExternal

            robotsNode.InnerText = obeyRobots
            nofollowNode.InnerText = obeyNoFollow
            querystringNode.InnerText = includeQueryString

            rootNode.AppendChild(lastmodNode)
            rootNode.AppendChild(freqNode)
            rootNode.AppendChild(priorityNode)
            rootNode.AppendChild(maxlinksNode)
            rootNode.AppendChild(timeoutNode)
            rootNode.AppendChild(externalNode)
            rootNode.AppendChild(robotsNode)
            rootNode.AppendChild(nofollowNode)
            rootNode.AppendChild(querystringNode)

            xmlDoc.AppendChild(rootNode)
            xmlDoc.Save(configFileLocation & "\defaultSitemapSettings.xml")
            xmlDoc = Nothing
        Catch ex As Exception
            ' Save shows the failure rather than report the settings saved.
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Changes the nine named elements in place. If one is missing, Item returns Nothing and the
    ''' assignment throws, reaching the Save handler as an error message. If the file vanished since
    ''' the caller's check, nothing is written and no error is raised.
    ''' </summary>
    Private Sub updateConfiguration(ByVal includeExternal As Boolean, ByVal totallink As Integer, ByVal strDate As String, ByVal strFrequency As String, ByVal strPriority As String, ByVal strTimeout As String, ByVal obeyRobots As Boolean, ByVal obeyNoFollow As Boolean, ByVal includeQueryString As Boolean)

        Try
            If IO.File.Exists(configFileLocation & "\defaultSitemapSettings.xml") Then
                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.Load(configFileLocation & "\defaultSitemapSettings.xml")

                Dim xmlNode As Xml.XmlNode = xmlDoc.DocumentElement
                xmlNode.Item("lastmod").InnerText = strDate
                xmlNode.Item("freq").InnerText = strFrequency
                xmlNode.Item("priority").InnerText = strPriority
                xmlNode.Item("maxlinks").InnerText = totallink
                xmlNode.Item("timeout").InnerText = strTimeout
                xmlNode.Item("external").InnerText = includeExternal
                xmlNode.Item("robots").InnerText = obeyRobots
                xmlNode.Item("nofollow").InnerText = obeyNoFollow
                xmlNode.Item("querystring").InnerText = includeQueryString
                xmlDoc.Save(configFileLocation & "\defaultSitemapSettings.xml")
                xmlDoc = Nothing
            End If

        Catch ex As Exception
            ' Save shows the failure rather than report the settings saved.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Any failure is swallowed, such as a missing element, a lastmod not in year-month-day form,
    ''' or a value outside an up-down's Minimum to Maximum range. Controls set before the failing
    ''' step keep their new values and the rest keep their designer values.
    ''' </summary>
    Private Sub loadConfiguration()
        Try

            If IO.File.Exists(configFileLocation & "\defaultSitemapSettings.xml") Then
                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.Load(configFileLocation & "\defaultSitemapSettings.xml")
                Dim xmlNode As Xml.XmlNode = xmlDoc.DocumentElement
                Dim lastmod As String = xmlNode.Item("lastmod").InnerText

                Dim lastmodArray As String()
                ' Expects exactly the layout btnSave writes; a date with fewer than three parts
                ' makes the index below throw.
                lastmodArray = lastmod.Split("-")

                Dim strYear As Integer = lastmodArray(0)
                Dim strMonth As Integer = lastmodArray(1)
                Dim strDay As Integer = lastmodArray(2)
                dtUpdated.Value = New DateTime(strYear, strMonth, strDay)
                ' IndexOf gives -1 for text not in the list, which clears the selection so Save
                ' will ask for a frequency.
                udFrequency.SelectedIndex = udFrequency.Items.IndexOf(xmlNode.Item("freq").InnerText)
                udPriority.Value = CDec(xmlNode.Item("priority").InnerText)
                udTimeOut.Value = CDec(xmlNode.Item("timeout").InnerText)
                udMaxLink.Value = CDec(xmlNode.Item("maxlinks").InnerText)

                ' This flag needs the exact text "True" after trimming, so anything else,
                ' including "true", unchecks it. The three flags below use CBool, which accepts
                ' either case or numeric text and throws on anything else.
                If xmlNode.Item("external").InnerText.Trim() = "True" Then
                    chkIncludeExtLinks.Checked = True
                Else
                    chkIncludeExtLinks.Checked = False
                End If

                chkObeyRobots.Checked = CBool(xmlNode.Item("robots").InnerText)
                chkNoFollow.Checked = CBool(xmlNode.Item("nofollow").InnerText)
                chkQueryString.Checked = CBool(xmlNode.Item("querystring").InnerText)

                xmlDoc = Nothing

            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "Working Folder"

    Private Sub btnBrowseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFolder.Click
        ' Cancelling the dialog leaves the folder text unchanged.
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            txtworkingfolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub
    ''' <summary>
    ''' This edits workingfolder.xml, and writes it anew when it is missing.
    ''' </summary>
    Private Sub savefolder(ByVal foldername As String)

        Try


            Dim xmlDoc As New Xml.XmlDocument
            If IO.File.Exists(Application.StartupPath & "\workingfolder.xml") Then
                xmlDoc.Load(Application.StartupPath & "\workingfolder.xml")
            Else
                xmlDoc.LoadXml("<?xml version=""1.0""?><root><workingfolder /></root>")
            End If
            Dim xmlNode As Xml.XmlNode = xmlDoc.DocumentElement
            ' An existing file must have a workingfolder element under its root; without one Item
            ' returns Nothing and the assignment throws.
            xmlNode.Item("workingfolder").InnerText = foldername
            xmlDoc.Save(Application.StartupPath & "\workingfolder.xml")
            xmlDoc = Nothing
        Catch ex As Exception
            ' Save shows the failure rather than report the folder saved.
            Throw
        End Try

    End Sub
    Private Sub loadfoldername()

        Try
            Dim xmlDoc As New Xml.XmlDocument
            ' No existence check: when the file is missing the load throws, the catch swallows it,
            ' and the folder box keeps its designer text.
            xmlDoc.Load(Application.StartupPath & "\workingfolder.xml")
            Dim xmlNode As Xml.XmlNode = xmlDoc.DocumentElement
            txtworkingfolder.Text = xmlNode.Item("workingfolder").InnerText

            xmlDoc = Nothing
        Catch ex As Exception

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Closes without saving; FormClosing still restores the main form's strips.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
