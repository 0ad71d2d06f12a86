' Dialog for adding or editing one url in an ignore list kept as ignoresites.xml in the
' configuration folder. On load, the form's Tag sets the mode and, for edits, the url being
' changed. OK then either appends a new entry after checking it against existing ones, or replaces
' the entries equal to the old url, and saves the file back. When adding, a missing file is first
' created with an empty root. SiteUrl gives the entered text after OK has stored it.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Xml
Imports System.IO

Public Class IgnoreSite
    ''' <summary>
    ''' Mode read from the Tag on load, either "New" or "Edit"; OK_Button_Click picks add or edit
    ''' from it.
    ''' </summary>
    Dim Type As String
    Dim url As String
    ''' <summary>
    ''' Url being edited, as read from the Tag; editUnwanted matches entries against it.
    ''' </summary>
    Dim old As String

    Public ReadOnly Property SiteUrl() As String
        Get
            Return url
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' Whitespace-only input counts as blank, but non-blank text is stored exactly as typed,
        ' surrounding spaces included.
        If txtSite.Text.Trim.Length > 0 Then
            If Type = "New" Then
                addUnwanted(txtSite.Text)
            Else
                editUnwanted(old, txtSite.Text)
            End If
        Else
            MessageBox.Show("Enter url of the site you want to ignore")
            Exit Sub
        End If
        ' Only reached for non-blank input; SiteUrl returns this text, untrimmed.
        url = txtSite.Text
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub addUnwanted(ByVal url As String)
        Try
            ' Create a new element node.
            If System.IO.File.Exists(configFileLocation & "\ignoresites.xml") = False Then
                ' Gives Load below a file with a root element to read.
                createFile()
            End If
            Dim oldXMLDocument As XmlDocument = New XmlDocument
            Dim newXMLDocument As XmlDocument
            Dim Root As System.Xml.XmlNode
            Dim node As System.Xml.XmlNode
            oldXMLDocument.Load(configFileLocation & "\ignoresites.xml")
            newXMLDocument = oldXMLDocument
            Root = oldXMLDocument.DocumentElement
            For Each node In Root.ChildNodes
                Dim s As String = node.InnerText
                If url.IndexOf(s) > -1 Then
                    MessageBox.Show("This site already exists in list.")
                    txtSite.Focus()
                    Exit Sub
                End If
            Next
            ' The new entry becomes the last child of the root, and the whole document is written
            ' back over the same file.
            Dim newElem As XmlNode = newXMLDocument.CreateNode(XmlNodeType.Element, "unwanted", "unwanted", "")
            newElem.InnerText = url
            Root.AppendChild(newElem)
            newXMLDocument.AppendChild(Root)
            newXMLDocument.Save(configFileLocation & "\ignoresites.xml")
            newXMLDocument = Nothing
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            ' Nothing was saved, so the caller must not take the url as added.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Try
       
    End Sub
    Private Sub editUnwanted(ByVal oldval As String, ByVal newurl As String)
        Try
            Dim oldXMLDocument As XmlDocument = New XmlDocument
            Dim newXMLDocument As XmlDocument
            Dim Root As System.Xml.XmlNode
            Dim node As System.Xml.XmlNode

            ' createFile is not called here, so a missing file makes Load throw and the Catch
            ' reports it.
            oldXMLDocument.Load(configFileLocation & "\ignoresites.xml")
            newXMLDocument = oldXMLDocument
            Root = oldXMLDocument.DocumentElement
            For Each node In Root.ChildNodes
                Dim s As String = node.InnerText
                ' Only the entry that is the old url takes the new value.
                If s = oldval Then
                    node.InnerText = newurl
                End If
            Next
            newXMLDocument.Save(configFileLocation & "\ignoresites.xml")
            newXMLDocument = Nothing
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            ' Nothing was saved, so the caller must not take the url as added.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Try
    End Sub
    Private Sub createFile()
        Try
            'XML File didnt exists, create it

            Dim xmlDoc As XmlDocument
            xmlDoc = New XmlDocument()
            'Write down the XML decleration
            Dim xmlDeclaration As XmlNode
            xmlDeclaration = xmlDoc.CreateXmlDeclaration("1.0", "", "")
            ' Add the new node to the document.
            xmlDoc.AppendChild(xmlDeclaration)
            'Create the root element
            Dim newRoot As XmlNode
            newRoot = xmlDoc.CreateNode(XmlNodeType.Element, "root", "root", "")
            xmlDoc.AppendChild(newRoot)
            xmlDoc.Save(configFileLocation & "\ignoresites.xml")
            xmlDoc = Nothing
        Catch ex As Exception
            ' addUnwanted shows the cause.
            Throw
        End Try
    End Sub
    Private Sub IgnoreSite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Tag is expected as "New", or as a mode, ";" and the url; e.g. "Edit;abc.org" splits into
        ' "Edit" and "abc.org". Any first part other than "New" means edit. A url that itself
        ' contains ";" keeps only the text before it.
        Dim tag As String = MyBase.Tag.ToString()
        Dim tab() As String = tag.Split(";"c)
        If tab(0) = "New" Then
            Type = "New"
            txtSite.Text = ""
        Else
            Type = "Edit"
            txtSite.Text = tab(1)
            old = tab(1)
        End If
    End Sub
End Class
