' Exports a project's sitemap to a folder the user picks, in one of four forms. On load the form
' reads the project folder path from its Tag. btnSave_Click then acts on the checked radio button:
' the XML and HTML sitemap choices copy an existing file out of the project folder, while the two
' URL-list choices parse the project's sitemap.xml and write a new urllist.txt or urllist.html.
' Each of the four routines asks before replacing a same-named file in the destination, with No as
' the default button, and reports success or the exception message in a message box.
Option Explicit On
Imports System.IO
Imports System.Xml

Public Class ExportForm
    ''' <summary>
    ''' Project folder path taken from Tag in Load; every source file is found by appending "\" and
    ''' a fixed file name to it.
    ''' </summary>
    Dim configFileLocation As String = ""
    ''' <summary>
    ''' Last segment of configFileLocation, shown in the title bar and used as the caption of result
    ''' boxes.
    ''' </summary>
    Dim prjtitle As String = ""

    Private Sub ExportForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The opener must set Tag before the form loads; if Tag is Nothing, ToString throws here.
        configFileLocation = Tag.ToString
        ' For "C:\Projects\MySite" the last "\" is at index 11, so the substring from 12 is
        ' "MySite"; with no backslash, LastIndexOf gives -1 and the whole path is kept.
        prjtitle = configFileLocation.Substring(configFileLocation.LastIndexOf("\") + 1)
        Text = Text & "      " & prjtitle
        ' Preselects a mode so that Save never runs with no choice made.
        rbtnXmlSitemap.Checked = True
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            txtdestination.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Only a blank destination is rejected here; a folder that is missing or not writable
        ' surfaces later as an exception message inside the chosen export routine.
        If txtdestination.Text.Trim.Length = 0 Then
            MessageBox.Show(Me, "Invalid/Empty destination", "Check destination", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If rbtnXmlSitemap.Checked = True Then
            ' Only the two copy modes check their source up front; the URL-list modes rely on
            ' XmlDocument.Load throwing into their own Catch when sitemap.xml is absent.
            If File.Exists(configFileLocation & "\sitemap.xml") = False Then
                MessageBox.Show(Me, "Sitemap doesnot exists", "Check Sitemap", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            XmlSitemap()
        ElseIf rbtnHtmlSitemap.Checked = True Then
            If File.Exists(configFileLocation & "\sitemap.html") = False Then
                MessageBox.Show(Me, "Sitemap doesnot exists", "Check Sitemap", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            HtmlSitemap()
        ElseIf rbtnUrlListhtml.Checked Then
            HtmlUrlList()
        ElseIf rbtnUrlListText.Checked Then
            TextUrlList()
        End If

    End Sub

    Private Sub rbtnSitemap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnXmlSitemap.CheckedChanged

    End Sub

    Private Sub XmlSitemap()
        Try
            ' Checks for a file already in the destination, because File.Copy without the
            ' overwrite flag throws when the target exists.
            If File.Exists(txtdestination.Text & "\sitemap.xml") Then
                Dim result As Integer = 0
                result = MessageBox.Show("This folder already contains a file named 'sitemap.xml'" & vbCrLf & "Would you like to replace the existing file with this one?", _
                                         "File already exists", MessageBoxButtons.YesNo, _
                                         MessageBoxIcon.Question, _
                                         MessageBoxDefaultButton.Button2)
                ' Deleting first lets the Copy succeed; answering No leaves both files untouched
                ' and shows no message.
                If result = DialogResult.Yes Then
                    File.Delete(txtdestination.Text & "\sitemap.xml")
                    File.Copy(configFileLocation & "\sitemap.xml", txtdestination.Text & "\sitemap.xml")
                    MessageBox.Show(Me, "Successfully Exported", prjtitle)
                End If
            Else
                File.Copy(configFileLocation & "\sitemap.xml", txtdestination.Text & "\sitemap.xml")
                MessageBox.Show(Me, "Successfully Exported", prjtitle)
            End If
        Catch ex As Exception
            ' Any IO or access failure lands here. If Copy fails after Delete has run, the earlier
            ' destination file is already gone.
            MessageBox.Show(Me, "File couldnot be saved at " & txtdestination.Text & vbCrLf & ex.Message, prjtitle)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as XmlSitemap, applied to sitemap.html.
    ''' </summary>
    Private Sub HtmlSitemap()
        Try
            If File.Exists(txtdestination.Text & "\sitemap.html") Then
                Dim result As Integer = 0
                result = MessageBox.Show(Me, "This folder already contains a file named 'sitemap.html'" & vbCrLf & "Would you like to replace the existing file with this one?", _
                                         "File already exists", MessageBoxButtons.YesNo, _
                                         MessageBoxIcon.Question, _
                                         MessageBoxDefaultButton.Button2)
                If result = DialogResult.Yes Then
                    File.Delete(txtdestination.Text & "\sitemap.html")
                    File.Copy(configFileLocation & "\sitemap.html", txtdestination.Text & "\sitemap.html")
                    MessageBox.Show(Me, "Successfully Exported", prjtitle)
                End If
            Else
                File.Copy(configFileLocation & "\sitemap.html", txtdestination.Text & "\sitemap.html")
                MessageBox.Show(Me, "Successfully Exported", prjtitle)
            End If
        Catch ex As Exception
            MessageBox.Show(Me, "File couldnot be saved at " & txtdestination.Text & vbCrLf & ex.Message, prjtitle)
        End Try
    End Sub

    Private Sub TextUrlList()
        Try
            ' Builds the text list in memory, one URL per line, before anything is written.
            Dim data As String = String.Empty

            Dim listnode As XmlNode
            Dim rootxml As New XmlDocument
            ' With no resolver, Load does not fetch external DTDs or entities referenced by the
            ' sitemap.
            rootxml.XmlResolver = Nothing
            rootxml.Load(configFileLocation & "\sitemap.xml")
            Dim xmlnodes As XmlNode
            xmlnodes = rootxml.DocumentElement
            If xmlnodes.HasChildNodes Then
                ' Walks only the direct children of the root element. Whitespace and other leaf
                ' nodes have no children and are skipped. An element child with no "loc" child
                ' makes Item return Nothing, so InnerText throws and the export stops in the
                ' Catch.
                For Each listnode In xmlnodes.ChildNodes
                    If (listnode IsNot Nothing) Then
                        If (listnode.HasChildNodes) Then
                            data += listnode.Item("loc").InnerText & vbCrLf
                        End If
                    End If
                Next
            End If
            If File.Exists(txtdestination.Text & "\urllist.txt") Then
                Dim result As Integer = 0
                result = MessageBox.Show(Me, "This folder already contains a file named 'urllist.txt'" & vbCrLf & "Would you like to replace the existing file with this one?", _
                                         "File already exists", MessageBoxButtons.YesNo, _
                                         MessageBoxIcon.Question, _
                                         MessageBoxDefaultButton.Button2)
                If result = DialogResult.Yes Then
                    File.Delete(txtdestination.Text & "\urllist.txt")
                    ' The text is written with StreamWriter's default UTF-8 encoding; Close
                    ' flushes the buffer before the success message appears.
                    Dim writer As New StreamWriter(File.Open(txtdestination.Text & "\urllist.txt", FileMode.Create))
                    writer.Write(data)
                    writer.Close()
                    writer.Dispose()
                    writer = Nothing
                    MessageBox.Show(Me, "Successfully Exported", prjtitle)
                End If
            Else
                ' Same write as the replace branch, used when no urllist.txt exists yet.
                Dim writer As New StreamWriter(File.Open(txtdestination.Text & "\urllist.txt", FileMode.Create))
                writer.Write(data)
                writer.Close()
                writer.Dispose()
                writer = Nothing
                MessageBox.Show(Me, "Successfully Exported", prjtitle)
            End If
        Catch ex As Exception
            MessageBox.Show(Me, "File couldnot be saved at " & txtdestination.Text & vbCrLf & ex.Message, prjtitle)
        End Try
    End Sub

    Private Sub HtmlUrlList()
        Try
            ' The HTML page is built as a single string with no line breaks between tags.
            Dim data As String = "<html><head><title>Sitemap</title></head><body>"

            Dim listnode As XmlNode
            Dim rootxml As New XmlDocument
            rootxml.XmlResolver = Nothing
            rootxml.Load(configFileLocation & "\sitemap.xml")
            Dim xmlnodes As XmlNode
            xmlnodes = rootxml.DocumentElement
            If xmlnodes.HasChildNodes Then
                For Each listnode In xmlnodes.ChildNodes
                    If (listnode IsNot Nothing) Then
                        If (listnode.HasChildNodes) Then
                            ' The loc text is used as both the href and the visible link text, and
                            ' each link is followed by a <br />.
                            data += "<a href='" & listnode.Item("loc").InnerText & "'>" & listnode.Item("loc").InnerText & "</a><br />"
                        End If
                    End If
                Next
            End If
            ' Added after the loop, so a sitemap with no url entries still produces a complete,
            ' empty page.
            data += "</body></html>"
            ' Same confirm-then-replace flow as TextUrlList, applied to urllist.html.
            If File.Exists(txtdestination.Text & "\urllist.html") Then
                Dim result As Integer = 0
                result = MessageBox.Show(Me, "This folder already contains a file named 'urllist.html'" & vbCrLf & "Would you like to replace the existing file with this one?", _
                                         "File already exists", MessageBoxButtons.YesNo, _
                                         MessageBoxIcon.Question, _
                                         MessageBoxDefaultButton.Button2)
                If result = DialogResult.Yes Then
                    File.Delete(txtdestination.Text & "\urllist.html")
                    Dim writer As New StreamWriter(File.Open(txtdestination.Text & "\urllist.html", FileMode.Create))
                    writer.Write(data)
                    writer.Close()
                    writer.Dispose()
                    writer = Nothing
                    MessageBox.Show(Me, "Successfully Exported", prjtitle)
                End If
            Else
                Dim writer As New StreamWriter(File.Open(txtdestination.Text & "\urllist.html", FileMode.Create))
                writer.Write(data)
                writer.Close()
                writer.Dispose()
                writer = Nothing
                MessageBox.Show(Me, "Successfully Exported", prjtitle)
            End If
        Catch ex As Exception
            MessageBox.Show(Me, "File couldnot be saved at " & txtdestination.Text & vbCrLf & ex.Message, prjtitle)
        End Try
    End Sub
End Class
