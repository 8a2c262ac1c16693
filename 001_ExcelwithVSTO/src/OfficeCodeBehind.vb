Imports System.Xml
Imports System.Text
Imports System.IO
Imports System.Xml.Xsl
''' <summary>
''' Holds the Excel application and workbook received at startup, loads customer data when the
''' workbook opens, and looks up embedded controls by name.
''' </summary>
Public Class OfficeCodeBehind

    Friend WithEvents ThisWorkbook As Microsoft.Office.Interop.Excel.Workbook
    Friend WithEvents ThisApplication As Microsoft.Office.Interop.Excel.Application

    ''' <summary>
    ''' Run this before any other member, because FindControl and LoadData dereference these fields.
    ''' </summary>
    Public Sub _Startup(ByVal application As Object, ByVal workbook As Object)
        Me.ThisApplication = CType(application, Microsoft.Office.Interop.Excel.Application)
        Me.ThisWorkbook = CType(workbook, Microsoft.Office.Interop.Excel.Workbook)
    End Sub
    ''' <summary>
    ''' After this, FindControl and LoadData fail because the references are cleared.
    ''' </summary>
    Public Sub _Shutdown()
        Me.ThisApplication = Nothing
        Me.ThisWorkbook = Nothing
    End Sub
    Public Function FindControl(ByVal name As String) As Object
        ' Searches whichever sheet is active at call time; the cast fails if that sheet is not a
        ' worksheet.
        Return Me.FindControl(name, CType(Me.ThisWorkbook.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet))
    End Function
    Public Function FindControl(ByVal name As String, ByVal sheet As Microsoft.Office.Interop.Excel.Worksheet) As Object
        Dim found As Object
        Try
            ' Returns the control inside the OLE container, not the container itself, and any
            ' lookup failure, such as an unknown name, yields Nothing instead of an exception.
            Dim objOLEObject As Microsoft.Office.Interop.Excel.OLEObject = CType(sheet.OLEObjects(name), Microsoft.Office.Interop.Excel.OLEObject)
            found = objOLEObject.Object
        Catch e As Exception
            found = Nothing
        End Try
        Return found
    End Function
    
    Private Sub ThisWorkbook_Open() Handles ThisWorkbook.Open
        LoadData()
    End Sub


    ' Load the dataset from the web service datasource
    Private Sub LoadData()
        Dim ws As New wsGetCustomer.Service1
        ' The call is synchronous, so opening the workbook waits for the service to respond.
        Dim ds As DataSet = ws.GetCustomers()
        ' save snapshot to xml
        Dim stream As New FileStream("Customers.xml", FileMode.Create)
        Dim writer As New XmlTextWriter(stream, Encoding.UTF8)
        Try
            Dim document As XmlDataDocument = New XmlDataDocument(ds)
            Dim xslt As XslTransform = New XslTransform()
            xslt.Load("../Transform.xslt")
            xslt.Transform(document, Nothing, writer, Nothing)
        Finally
            ' Closing the writer flushes and closes the file before OpenXML reads it, and releases
            ' it when the transform fails.
            writer.Close()
        End Try
        ' Opens the transformed file in a new workbook and imports its contents into an XML list.
        Me.ThisApplication.Workbooks.OpenXML("Customers.xml", , Microsoft.Office.Interop.Excel.XlXmlLoadOption.xlXmlLoadImportToList)
    End Sub
    
    Private Sub ThisWorkbook_BeforeClose(ByRef Cancel As Boolean) Handles ThisWorkbook.BeforeClose
        
    End Sub
End Class
