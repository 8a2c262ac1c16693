Public Class OfficeCodeBehind

#Region " Code Behind Members "

    ''' <summary>
    ''' Assigned in _Startup and cleared in _Shutdown; every other member reads the document through
    ''' this field, so nothing here works before _Startup runs.
    ''' </summary>
    Friend WithEvents ThisDocument As Microsoft.Office.Interop.Word.Document
    Friend WithEvents ThisApplication As Microsoft.Office.Interop.Word.Application

    ''' <summary>Executes when the Document is loaded.</summary>
    Public Sub _Startup(ByVal application As Object, ByVal document As Object)
        ' Word passes both arguments as plain Object, so they are cast to the interop types before
        ' any Word member is used.
        Me.ThisApplication = CType(application, Microsoft.Office.Interop.Word.Application)
        Me.ThisDocument = CType(document, Microsoft.Office.Interop.Word.Document)

        ' The open handler runs only when the document starts in forms design mode. That mode is
        ' switched off first, and the handler is then called only if the document has a saved
        ' path; a new, unsaved document has an empty Path.
        If ThisDocument.FormsDesign Then
            ThisDocument.ToggleFormsDesign()

            If Not (ThisDocument.Path = "") Then
                Me.ThisDocument_Open()
            End If
        End If
    End Sub

    ''' <summary>Executes when the Document is unloaded.</summary>
    Public Sub _Shutdown()
        Me.ThisApplication = Nothing
        Me.ThisDocument = Nothing
    End Sub

    ''' <summary>Returns an object with the specified name from the current document.</summary>
    ''' <param name="name">Name of the object to look for.</param>
    Public Function FindControl(ByVal name As String) As Object
        ' Searches the document captured at startup.
        Return Me.FindControl(name, Me.ThisDocument)
    End Function

    ''' <summary>Returns an object with the specified name from the given document.</summary>
    ''' <param name="name">Name of the object to look for.</param>
    ''' <param name="document">Document to search.</param>
    ''' <remarks>Since you are looking for ActiveX controls, you do not need to qualify the name with the full path.</remarks>
    Public Function FindControl(ByVal name As String, ByVal document As Microsoft.Office.Interop.Word.Document) As Object
        Dim shape As Microsoft.Office.Interop.Word.InlineShape
        Dim item As Object
        Dim itemName As String
        Dim itemType As System.Type

        Try
            ' Only inline OLE control objects are checked. Floating shapes and other inline shapes
            ' are skipped.
            For Each shape In document.InlineShapes()
                If shape.Type = Microsoft.Office.Interop.Word.WdInlineShapeType.wdInlineShapeOLEControlObject Then
                    item = shape.OLEFormat.Object
                    itemType = item.GetType()
                    ' The control's type is unknown at compile time, so its Name property is read
                    ' by late-bound reflection.
                    itemName = CType(itemType.InvokeMember("Name", System.Reflection.BindingFlags.GetProperty, Nothing, item, Nothing), String)

                    ' The match ignores case and uses the invariant culture. The first matching
                    ' control is returned.
                    If String.Compare(itemName, name, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
                        Return item
                    End If
                End If
            Next
        Catch ex As System.Exception
            'Do nothing if this fails.
        End Try

        Return Nothing
    End Function
#End Region

#Region " General Document Members "

    ''' <summary>Executes whenever a new document is created.</summary>
    Private Sub ThisDocument_New() Handles ThisDocument.New
        Dim connString As String = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;" & _
            "Data Source=C:\FieldContent\DEVT1-75\Demos\Demo Files\Demo 2\Pubs.mdb;"
        Dim authorId As String = InputBox("Please enter Author ID")
        Dim source As New DataSet("AuthorInfo")
        Dim connection As New OleDb.OleDbConnection(connString)
        ' OleDb binds parameters by position through the "?" marker, not by name. Each query has
        ' exactly one marker, filled with the same author ID.
        Dim sql As String = "SELECT * FROM authors WHERE au_id = ?"
        Dim sql2 As String = "SELECT titles.* FROM titles INNER JOIN titleauthor ON titles.title_id = titleauthor.title_id " & _
            "WHERE titleauthor.au_id=?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, connection)
        Dim adapter2 As New OleDb.OleDbDataAdapter(sql2, connection)
        Dim tblAuthor As DataTable
        Dim tblTitle As DataTable
        Dim authorRow As DataRow
        Dim titleRow As DataRow

        adapter.SelectCommand.Parameters.AddWithValue("au_id", authorId)
        adapter2.SelectCommand.Parameters.AddWithValue("au_id", authorId)

        ' Data Collection
        connection.Open()
        Try
            adapter.Fill(source, "Author")
            adapter2.Fill(source, "Titles")
        Finally
            connection.Close()
        End Try

        tblAuthor = source.Tables("Author")
        tblTitle = source.Tables("Titles")
        ' An unknown author ID, or a cancelled prompt, returns no row: the document is left as it is.
        If tblAuthor.Rows.Count = 0 Then Exit Sub
        authorRow = tblAuthor.Rows(0) 'Only one Author with a given ID

        ' Fill in Bookmarks
        Dim bookmark As Microsoft.Office.Interop.Word.Bookmark
        Dim bookmarkName As String

        ' Only bookmarks with the four exact names below are filled. Setting Range.Text replaces
        ' whatever the bookmark spanned.
        For Each bookmark In ThisDocument.Bookmarks
            bookmarkName = bookmark.Name
            Select Case bookmarkName
                Case "AuthorName"
                    bookmark.Range.Text = authorRow.Item("au_fname").ToString() & " " & _
                        authorRow.Item("au_lname").ToString()

                Case "Address"
                    bookmark.Range.Text = authorRow.Item("address").ToString

                Case "Address2"
                    ' With city Oakland, state CA and zip 94618, this gives "Oakland, CA. 94618".
                    bookmark.Range.Text = authorRow.Item("city").ToString() & _
                         ", " & authorRow.Item("state").ToString() & ". " & _
                         authorRow.Item("zip").ToString()

                Case "AuthorTitle"
                    ' Gives the possessive form, for example first name, space, last name, then
                    ' "'s".
                    bookmark.Range.Text = authorRow.Item("au_fname").ToString() & " " & _
                         authorRow.Item("au_lname").ToString() & "'s"

                Case Else
                    'Unknown bookmark, do nothing
            End Select
        Next bookmark

        ' Fill in Titles
        Dim myRange As Microsoft.Office.Interop.Word.Range = Me.ThisDocument.Range()

        For Each titleRow In tblTitle.Rows
            ' Each entry is the title, type and date separated by tabs, then the notes on the next
            ' line, then a blank line. Null columns convert to empty strings.
            myRange.InsertAfter(titleRow.Item("title").ToString() & _
                vbTab & _
                titleRow.Item("type").ToString() & vbTab & _
                titleRow.Item("pubdate").ToString() & vbCrLf & _
                titleRow.Item("notes").ToString() & _
                vbCrLf & vbCrLf)
        Next titleRow
    End Sub

    ''' <summary>Executes whenever a document is opened.</summary>
    Private Sub ThisDocument_Open() Handles ThisDocument.Open
    End Sub


    ''' <summary>Executes whenever a document is being closed.</summary>
    Private Sub ThisDocument_Close() Handles ThisDocument.Close

    End Sub

#End Region

End Class
