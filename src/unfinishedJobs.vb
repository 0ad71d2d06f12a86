Imports System.Xml
Imports System.IO

''' <summary>
''' The Incomplete processes window. It lists the entries of statusxml.xml, which the crawlers
''' write when a crawl is paused or aborted, and resumes or deletes them.
''' </summary>
Public Class unfinishedJobs

    ''' <summary>
    ''' Titles of the projects whose resumeCrawler window is open, so that one project is not
    ''' resumed twice. updateProcList takes a title off when its window closes.
    ''' </summary>
    Private Shared resumedTitles As New ArrayList

    ''' <summary>
    ''' Column order: the cells are read by position. 6 is the hidden folder path.
    ''' </summary>
    Private Sub createDataGrid()
        dgridUnfinishedJobs.Columns.Add("ColTitle", "Project Title")
        dgridUnfinishedJobs.Columns.Add("ColStatus", "Status")
        dgridUnfinishedJobs.Columns.Add("ColLinkNumber", "Links Processed")
        dgridUnfinishedJobs.Columns.Add("ColTotalLinks", "Links Found")
        For Each caption As String In New String() {"Resume", "Delete"}
            Dim button As New DataGridViewButtonColumn()
            button.HeaderText = caption
            button.Name = "Col" & caption
            button.ReadOnly = True
            button.SortMode = DataGridViewColumnSortMode.NotSortable
            dgridUnfinishedJobs.Columns.Add(button)
        Next
        dgridUnfinishedJobs.Columns.Add("ColFolderpath", "Folderpath")
        dgridUnfinishedJobs.Columns(6).Visible = False
    End Sub

    ''' <summary>
    ''' The url entries of statusxml.xml, or an empty list when the file is missing.
    ''' </summary>
    Private Function statusEntries(ByVal doc As XmlDocument) As XmlNodeList
        If File.Exists(Application.StartupPath & "\statusxml.xml") Then
            doc.Load(Application.StartupPath & "\statusxml.xml")
        Else
            doc.LoadXml("<root/>")
        End If
        Return doc.DocumentElement.SelectNodes("url")
    End Function

    Private Sub fillRow(ByVal row As DataGridViewRow, ByVal node As XmlNode)
        row.Cells(0).Value = node("startinglink").InnerText
        row.Cells(1).Value = node("status").InnerText
        row.Cells(2).Value = node("linknumber").InnerText
        row.Cells(3).Value = node("totallinks").InnerText
        row.Cells(4).Value = "Resume"
        row.Cells(5).Value = "Delete"
        row.Cells(6).Value = node("folderpath").InnerText
    End Sub

    Private Sub fillgrid()
        Try
            For Each node As XmlNode In statusEntries(New XmlDocument)
                Dim row As New DataGridViewRow
                row.CreateCells(dgridUnfinishedJobs)
                fillRow(row, node)
                dgridUnfinishedJobs.Rows.Add(row)
            Next
        Catch ex As Exception
            log.write(ex.Message, configFileLocation)
        End Try
    End Sub

    Private Function findRow(ByVal title As String) As DataGridViewRow
        For Each row As DataGridViewRow In dgridUnfinishedJobs.Rows
            If row.Cells(0).Value.ToString = title Then
                Return row
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Brings the project's row up to date from statusxml.xml, and removes it when its entry is
    ''' gone.
    ''' </summary>
    Public Sub updateGrid(ByVal title As String)
        Try
            Dim row As DataGridViewRow = findRow(title)
            For Each node As XmlNode In statusEntries(New XmlDocument)
                If node("startinglink").InnerText = title Then
                    If row Is Nothing Then
                        row = dgridUnfinishedJobs.Rows(dgridUnfinishedJobs.Rows.Add())
                    End If
                    fillRow(row, node)
                    Exit Sub
                End If
            Next
            If row IsNot Nothing Then
                dgridUnfinishedJobs.Rows.Remove(row)
            End If
        Catch ex As Exception
            log.write(ex.Message, configFileLocation)
        End Try
    End Sub

    Public Sub updateProcList(ByVal title As String)
        resumedTitles.Remove(title)
    End Sub

    Private Sub unfinishedJobs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        createDataGrid()
        fillgrid()
    End Sub

    Private Sub dgridUnfinishedJobs_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgridUnfinishedJobs.CellContentClick
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        Dim row As DataGridViewRow = dgridUnfinishedJobs.Rows(e.RowIndex)
        If e.ColumnIndex = 4 Then
            resumeJob(row.Cells(0).Value.ToString, row.Cells(6).Value.ToString)
        ElseIf e.ColumnIndex = 5 Then
            deleteJob(row)
        End If
    End Sub

    ''' <summary>
    ''' Opens a resumeCrawler for the project folder in a free slot of Globaldata.frmResume.
    ''' </summary>
    Private Sub resumeJob(ByVal title As String, ByVal folder As String)
        If resumedTitles.Contains(title) Then
            MessageBox.Show(Me, title & " is already being resumed", "Resume Process")
            Exit Sub
        End If
        For i As Integer = 0 To frmResume.Length - 1
            If frmResume(i) Is Nothing OrElse frmResume(i).IsDisposed Then
                resumedTitles.Add(title)
                frmResume(i) = New resumeCrawler
                frmResume(i).Tag = folder
                frmResume(i).MdiParent = Me.MdiParent
                frmResume(i).Show()
                Exit Sub
            End If
        Next
        MessageBox.Show(Me, "At most " & frmResume.Length & " processes can be resumed at once", "Resume Process")
    End Sub

    ''' <summary>
    ''' Removes the project's entry from statusxml.xml, deletes its folder and drops its row.
    ''' </summary>
    Private Sub deleteJob(ByVal row As DataGridViewRow)
        Try
            Dim doc As New XmlDocument
            For Each node As XmlNode In statusEntries(doc)
                If node("startinglink").InnerText = row.Cells(0).Value.ToString Then
                    doc.DocumentElement.RemoveChild(node)
                End If
            Next
            doc.Save(Application.StartupPath & "\statusxml.xml")
            If Directory.Exists(row.Cells(6).Value.ToString) Then
                Directory.Delete(row.Cells(6).Value.ToString, True)
            End If
        Catch ex As Exception
            log.write(ex.Message, configFileLocation)
        End Try
        dgridUnfinishedJobs.Rows.Remove(row)
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
End Class
