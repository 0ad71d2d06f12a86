' Lists finished jobs stored in finishedjobs.xml beside the executable and acts on them from
' button columns. On load, createDataGrid builds the columns and fillgrid adds one row per job
' record. The column order is shared state: fillgrid and the click handler address cells by index,
' with 5 holding the hidden folder path and 8 the hidden starting Uri. A click opens the report or
' export dialog with the folder path in Tag, or pings Google with the job's sitemap address. The
' delete button removes the job's XML record, then its folder, then its row, in that order.
Imports System.Net
Imports System.Xml
Imports System.IO


Public Class finishedJobs

    ''' <summary>
    ''' Other methods address columns by index, so adding, removing or reordering one here shifts
    ''' the indices used in fillgrid and the click handler. Any error is swallowed.
    ''' </summary>
    Private Sub createDataGrid()
        Try
            '' creating datagridview columns
            dgridFinishedJobs.Columns.Add("ColUrl", "Project Title")
            dgridFinishedJobs.Columns.Add("ColDate", "Date Started")
            dgridFinishedJobs.Columns.Add("ColLinks", "Total Links")

            Dim tag As New DataGridViewButtonColumn()
            tag.HeaderText = "View Data"
            tag.Name = "ColTag"
            tag.ReadOnly = True
            tag.SortMode = DataGridViewColumnSortMode.NotSortable
            dgridFinishedJobs.Columns.Add(tag)

            Dim exportsitemap As New DataGridViewButtonColumn()
            exportsitemap.HeaderText = "Export Sitemap Files"
            exportsitemap.Name = "ColExport"
            exportsitemap.ReadOnly = True
            exportsitemap.SortMode = DataGridViewColumnSortMode.NotSortable
            dgridFinishedJobs.Columns.Add(exportsitemap)
            dgridFinishedJobs.Columns.Add("ColFolderpath", "Folderpath")
            ' Index 5 is the folder path column just added; it carries data for the buttons but is
            ' hidden.
            dgridFinishedJobs.Columns(5).Visible = False

            Dim ping As New DataGridViewButtonColumn()
            ping.HeaderText = "Ping Google"
            ping.Name = "ColPing"
            ping.ReadOnly = True
            ping.SortMode = DataGridViewColumnSortMode.NotSortable
            dgridFinishedJobs.Columns.Add(ping)

            Dim delete As New DataGridViewButtonColumn()
            delete.HeaderText = "Delete"
            delete.Name = "ColDelete"
            delete.ReadOnly = True
            delete.SortMode = DataGridViewColumnSortMode.NotSortable
            dgridFinishedJobs.Columns.Add(delete)

            dgridFinishedJobs.Columns.Add("ColStartingUri", "Starting Uri")
            ' Index 8 holds the Uri that sendping resolves the sitemap address against.
            dgridFinishedJobs.Columns(8).Visible = False


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only records with child elements become rows, and each needs startinglink, creationdate,
    ''' totallinks, folderpath and startingUri. A missing element throws, which silently ends the
    ''' fill and keeps the rows already added. A missing file leaves the grid empty.
    ''' </summary>
    Private Sub fillgrid()
        Try
            If File.Exists(Application.StartupPath & "\finishedjobs.xml") Then
                Dim doc As New XmlDocument()
                doc.Load(Application.StartupPath & "\finishedjobs.xml")
                Dim element As XmlNode = doc.DocumentElement
                If element.HasChildNodes Then
                    For Each node As XmlNode In element.ChildNodes
                        If node.HasChildNodes Then
                            Dim row As New DataGridViewRow
                            row.CreateCells(dgridFinishedJobs)
                            row.Cells.Item(0).Value = node("startinglink").InnerText
                            row.Cells.Item(1).Value = node("creationdate").InnerText
                            row.Cells.Item(2).Value = node("totallinks").InnerText
                            ' 'Ok' is the caption shown on each button cell.
                            row.Cells.Item(3).Value = "Ok"
                            row.Cells.Item(4).Value = "Ok"
                            row.Cells.Item(5).Value = node("folderpath").InnerText
                            row.Cells.Item(6).Value = "Ok"
                            row.Cells.Item(7).Value = "Ok"
                            row.Cells.Item(8).Value = node("startingUri").InnerText
                            Me.dgridFinishedJobs.Rows.Add(row)
                        End If
                    Next
                End If
                doc = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub finishedJobs_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Re-enables the menu strip and tool strip on Main whenever this form closes.
        Main.MenuStrip.Enabled = True
        Main.ToolStrip.Enabled = True
    End Sub

    Private Sub finishedJobs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Columns must exist before fillgrid, because CreateCells builds each row's cells from the
        ' grid's columns.
        createDataGrid()
        fillgrid()
    End Sub
    Private Sub dgridFinishedJobs_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgridFinishedJobs.CellContentClick
        Try
            ' RowIndex is -1 for the header row, which is ignored.
            If e.RowIndex > -1 Then
                If e.ColumnIndex = 3 Then
                    Dim viewreport As New viewReports
                    viewreport.Tag = dgridFinishedJobs.Rows(e.RowIndex).Cells(5).Value.ToString()
                    viewreport.ShowDialog()
                    viewreport = Nothing
                ElseIf e.ColumnIndex = 4 Then
                    Dim export As New ExportForm
                    export.Tag = dgridFinishedJobs.Rows(e.RowIndex).Cells(5).Value.ToString()
                    export.ShowDialog()
                    export = Nothing
                ElseIf e.ColumnIndex = 6 Then
                    Dim row As DataGridViewRow = dgridFinishedJobs.Rows(e.RowIndex)
                    ' A string that is not an absolute Uri throws here, and the click does
                    ' nothing.
                    Dim startingurl As New Uri(row.Cells(8).Value.ToString)
                    sendping(startingurl)
                ElseIf e.ColumnIndex = 7 Then
                    Dim rowindex As Integer = e.RowIndex
                    ' removeRecord reads the row's title cell, and the folder delete reads cell 5,
                    ' so the grid row is removed last. The folder delete is recursive and its
                    ' errors are ignored, so the row still goes.
                    removeRecord(rowindex)
                    Try
                        If Directory.Exists(dgridFinishedJobs.Rows(rowindex).Cells(5).Value) Then
                            Directory.Delete(dgridFinishedJobs.Rows(rowindex).Cells(5).Value, True)
                        End If
                    Catch ex As Exception

                    End Try
                    dgridFinishedJobs.Rows.RemoveAt(rowindex)

                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A record matches when its startinglink text equals the row's title cell. The
    ''' file is saved even if no record matched.
    ''' </summary>
    Private Sub removeRecord(ByVal rowIndex As Integer)
        Try
            Dim row As DataGridViewRow = dgridFinishedJobs.Rows(rowIndex)
            Dim title As String = row.Cells(0).Value.ToString()
            Dim doc As New XmlDocument
            If File.Exists(Application.StartupPath & "\finishedjobs.xml") Then
                doc.Load(Application.StartupPath & "\finishedjobs.xml")
                Dim element As XmlNode = doc.DocumentElement
                If element.HasChildNodes Then
                    For Each node As XmlNode In element.ChildNodes
                        If node.HasChildNodes Then
                            ' The comparison is case-sensitive and exact.
                            If title = node("startinglink").InnerText Then
                                element.RemoveChild(node)
                            End If
                        End If
                    Next
                End If
                doc.Save(Application.StartupPath & "\finishedjobs.xml")
            End If
            doc = Nothing
        Catch ex As Exception
            ' Errors are shown in a message box, unlike the silent handlers elsewhere on this
            ' form.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Complete Processes")
        End Try
    End Sub
    Private Sub sendping(ByVal startingUri As Uri)
        Try

            ' Resolves relative to the starting Uri: one whose path ends in /blog/page.html gives
            ' /blog/sitemap.xml on the same host, and a bare host gives /sitemap.xml.
            Dim sitemap As New Uri(startingUri, "sitemap.xml")
            ' Escapes the whole sitemap address so its ':' and '/' characters travel as one
            ' query-string value.
            Dim encodedurl As String = System.Uri.EscapeDataString(sitemap.ToString)
            Dim httpr As HttpWebRequest
            Dim res As HttpWebResponse = Nothing
            httpr = CType(WebRequest.Create("http://www.google.com/webmasters/sitemaps/ping?sitemap=" & encodedurl), HttpWebRequest)

            ' With redirects off, a 3xx reply is returned rather than followed, so it is reported
            ' as a successful ping.
            httpr.AllowAutoRedirect = False
            httpr.MaximumAutomaticRedirections = 1
            httpr.UserAgent = "Mozilla/6.0 (MSIE 6.0; Windows NT 5.1)"
            httpr.KeepAlive = True
            ' 30000 ms is 30 seconds. A timeout raises WebException, as 4xx and 5xx replies do,
            ' and is logged and shown.
            httpr.Timeout = 30000
            httpr.Method = "GET"

            Try
                ' Any response that does not throw counts as success; closing it releases the
                ' connection.
                res = CType(httpr.GetResponse(), HttpWebResponse)
                res.Close()
                MessageBox.Show(Me, "Pinged successfully", "Ping Google")
                Exit Sub
            Catch exw As WebException
                log.write("Exception in ping " & exw.Message, configFileLocation)
                MessageBox.Show(Me, "Ping failed: " & exw.Message, "Ping Google")
                Exit Sub
            End Try
        Catch ex As Exception
            ' Errors outside the request, such as from building the sitemap Uri, are logged
            ' without a message box.
            log.write("Exception in sendping " & ex.Message, configFileLocation)
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

End Class
