Imports System.IO
Imports System.Xml

''' <summary>
''' Writes sitemap_index.xml, naming the sitemaps of the complete projects that are ticked.
''' </summary>
Public Class SitemapIndex

    ''' <summary>
    ''' The finishedjobs.xml entry of each listed project, in list order.
    ''' </summary>
    Private projects As New List(Of XmlNode)

    ''' <summary>
    ''' A project crawled again has an entry for each run, and is listed once.
    ''' </summary>
    Private Sub SitemapIndex_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If File.Exists(Application.StartupPath & "\finishedjobs.xml") Then
                Dim doc As New XmlDocument
                doc.Load(Application.StartupPath & "\finishedjobs.xml")
                For Each node As XmlNode In doc.DocumentElement.SelectNodes("url")
                    Dim item As String = node("startinglink").InnerText & "   " & node("startingUri").InnerText
                    If Not lstProjects.Items.Contains(item) Then
                        lstProjects.Items.Add(item)
                        projects.Add(node)
                    End If
                Next
            End If
        Catch ex As Exception
            log.write(ex.Message, configFileLocation)
        End Try
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            txtdestination.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If txtdestination.Text.Trim.Length = 0 Then
            MessageBox.Show(Me, "Invalid/Empty destination", "Check destination", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If lstProjects.CheckedIndices.Count = 0 Then
            MessageBox.Show(Me, "Please tick the projects to index", "Check projects", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Try
            saveIndex()
            MessageBox.Show(Me, "Successfully Exported", Me.Text)
        Catch ex As Exception
            MessageBox.Show(Me, "File couldnot be saved at " & txtdestination.Text & vbCrLf & ex.Message, Me.Text)
        End Try
    End Sub

    ''' <summary>
    ''' Each sitemap's address is formed as finishedJobs.sendping forms it, and its lastmod is the
    ''' date of the project's sitemap.xml. The namespace is the one crawler.changeUrlset writes.
    ''' </summary>
    Private Sub saveIndex()
        Const sitemapNamespace As String = "http://www.google.com/schemas/sitemap/0.84"
        Dim doc As New XmlDocument
        doc.AppendChild(doc.CreateXmlDeclaration("1.0", "UTF-8", ""))
        Dim root As XmlNode = doc.AppendChild(doc.CreateElement("sitemapindex", sitemapNamespace))
        For Each index As Integer In lstProjects.CheckedIndices
            Dim project As XmlNode = projects(index)
            Dim sitemap As XmlNode = root.AppendChild(doc.CreateElement("sitemap", sitemapNamespace))
            sitemap.AppendChild(doc.CreateElement("loc", sitemapNamespace)).InnerText = New Uri(New Uri(project("startingUri").InnerText), "sitemap.xml").ToString
            sitemap.AppendChild(doc.CreateElement("lastmod", sitemapNamespace)).InnerText = File.GetLastWriteTime(project("folderpath").InnerText & "\sitemap.xml").ToString("yyyy-MM-dd")
        Next
        doc.Save(txtdestination.Text.Trim & "\sitemap_index.xml")
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
End Class
