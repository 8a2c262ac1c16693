' Plain stand-in for Excel, a host that can't be had here: only what the workbook's code behind
' calls. Host.Main does Excel's part: `Excel.exe ASSEMBLY` opens a new workbook, starts the code
' behind in ASSEMBLY on it, raises Open, prints each open workbook's list a row a line, raises
' BeforeClose and shuts the code behind down.
Imports System.Collections.Generic
Imports System.Data
Imports System.Linq
Imports System.Reflection

Namespace Microsoft.Office.Interop.Excel
    Public Enum XlXmlLoadOption
        xlXmlLoadImportToList = 2
    End Enum

    Public Class Application
        Public ReadOnly Workbooks As New Workbooks()
    End Class

    Public Class Workbooks
        Inherits List(Of Workbook)

        ''' <summary>Opens the file in a new workbook and imports its records as a list on its sheet.</summary>
        Public Function OpenXML(ByVal Filename As String, Optional ByVal Stylesheets As Object = Nothing, Optional ByVal LoadOption As Object = Nothing) As Workbook
            Dim data As New DataSet()
            data.ReadXml(Filename)
            Dim book As New Workbook()
            book.ActiveSheet.List = data.Tables(0)
            Add(book)
            Return book
        End Function
    End Class

    Public Class Workbook
        Public ActiveSheet As Object = New Worksheet()
        Public Event Open()
        Public Event BeforeClose(ByRef Cancel As Boolean)

        Friend Sub RaiseOpen()
            RaiseEvent Open()
        End Sub

        Friend Sub RaiseBeforeClose()
            RaiseEvent BeforeClose(False)
        End Sub
    End Class

    Public Class Worksheet
        ''' <summary>The imported list: a row a record, a column an element name.</summary>
        Public List As DataTable
        Private ReadOnly Objects As New List(Of OLEObject)()

        ''' <summary>The sheet's embedded objects, or the one of that name; an unknown name is an error.</summary>
        Public Function OLEObjects(Optional ByVal Index As Object = Nothing) As Object
            If Index Is Nothing Then Return Objects
            Return Objects.First(Function(o) o.Name = CStr(Index))
        End Function
    End Class

    Public Class OLEObject
        Public Name As String
        Public [Object] As Object
    End Class

    Public Module Host
        Public Sub Main(ByVal args() As String)
            Dim application As New Application()
            Dim book As New Workbook()
            application.Workbooks.Add(book)
            Dim code As Object = Nothing
            For Each type As Type In Assembly.LoadFrom(args(0)).GetTypes()
                If type.GetMethod("_Startup") IsNot Nothing Then code = Activator.CreateInstance(type)
            Next
            code._Startup(application, book)
            book.RaiseOpen()
            For Each opened As Workbook In application.Workbooks
                If opened.ActiveSheet.List IsNot Nothing Then
                    For Each row As DataRow In opened.ActiveSheet.List.Rows
                        Console.WriteLine(String.Join(vbTab, row.ItemArray))
                    Next
                End If
            Next
            book.RaiseBeforeClose()
            code._Shutdown()
        End Sub
    End Module
End Namespace
