' Plain stand-in for Word, a host that can't be had here: only what the document's code behind
' calls. Host.Main does Word's part: `Word.exe ASSEMBLY BOOKMARK...` makes a new document holding
' those bookmarks, starts the code behind in ASSEMBLY on it, raises New, prints each bookmark's name
' and text and then the document's text, raises Close and shuts the code behind down.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Reflection

Namespace Microsoft.Office.Interop.Word
    Public Enum WdInlineShapeType
        wdInlineShapeOLEControlObject = 5
    End Enum

    Public Class Application
    End Class

    Public Class Document
        Public FormsDesign As Boolean
        Public Path As String = ""
        Public ReadOnly Property InlineShapes As New List(Of InlineShape)()
        Public ReadOnly Bookmarks As New List(Of Bookmark)()
        Private ReadOnly Content As New Range()
        Public Event [New]()
        Public Event Open()
        Public Event Close()

        Public Sub ToggleFormsDesign()
            FormsDesign = Not FormsDesign
        End Sub

        ''' <summary>The document's whole text.</summary>
        Public Function Range() As Range
            Return Content
        End Function

        Friend Sub RaiseNew()
            RaiseEvent [New]()
        End Sub

        Friend Sub RaiseClose()
            RaiseEvent Close()
        End Sub
    End Class

    Public Class InlineShape
        Public Type As WdInlineShapeType
        Public OLEFormat As New OLEFormat()
    End Class

    Public Class OLEFormat
        Public [Object] As Object
    End Class

    Public Class Bookmark
        Public Name As String
        Public ReadOnly Range As New Range()
    End Class

    Public Class Range
        Public Text As String = ""

        Public Sub InsertAfter(ByVal Text As String)
            Me.Text &= Text
        End Sub
    End Class

    Public Module Host
        Public Sub Main(ByVal args() As String)
            Dim document As New Document()
            For Each name As String In args.Skip(1)
                document.Bookmarks.Add(New Bookmark With {.Name = name})
            Next
            Dim code As Object = Nothing
            For Each type As Type In Assembly.LoadFrom(args(0)).GetTypes()
                If type.GetMethod("_Startup") IsNot Nothing Then code = Activator.CreateInstance(type)
            Next
            code._Startup(New Application(), document)
            document.RaiseNew()
            For Each bookmark As Bookmark In document.Bookmarks
                Console.WriteLine(bookmark.Name & ": " & bookmark.Range.Text)
            Next
            Console.WriteLine(document.Range().Text)
            document.RaiseClose()
            code._Shutdown()
        End Sub
    End Module
End Namespace
