' Runs the workbook's code behind in the Excel host and checks two things. Opening must save
' Customers.xml holding the service's customer IDs and print one console row per customer.
' FindControl must look up embedded objects by name on the active sheet or on a given sheet.
Imports System.IO
Imports Microsoft.Office.Interop.Excel

Public Class ExcelTests
    <Fact> Public Sub OpeningImportsTheServicesCustomersIntoANewWorkbook()
        Dim output As New StringWriter()
        Console.SetOut(output)
        ' The relative names ExcelwithVSTO.dll and Customers.xml below both resolve against this
        ' built folder.
        Environment.CurrentDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../001_ExcelwithVSTO/src/bin")
        ' Deleting first means the file read afterwards can only have come from this run.
        File.Delete("Customers.xml")
        Host.Main({"ExcelwithVSTO.dll"})
        Dim saved As New DataSet()
        saved.ReadXml("Customers.xml")
        Assert.Equal("Customers", saved.DataSetName)
        Assert.Equal(ServiceTests.CustomerIDs, ServiceTests.IDs(saved))
        ' Host.Main prints each row as its fields joined by tabs, so the first field of each line
        ' is the customer ID.
        Dim rows() As String = output.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(ServiceTests.CustomerIDs, rows.Select(Function(row) row.Split(vbTab(0))(0)).ToArray())
    End Sub

    <Fact> Public Sub FindControlGivesTheControlInsideTheNamedObject()
        Dim book As New Workbook(), other As New Worksheet(), button As New Object(), box As New Object()
        book.ActiveSheet.OLEObjects().Add(New OLEObject With {.Name = "Button1", .Object = button})
        other.OLEObjects().Add(New OLEObject With {.Name = "Box1", .Object = box})
        Dim code As New Excel_with_VSTO.OfficeCodeBehind()
        code._Startup(New Application(), book)
        Assert.Same(button, code.FindControl("Button1"))
        Assert.Same(box, code.FindControl("Box1", other))
        ' Without a sheet argument only the active sheet is searched, so Box1 on the other sheet
        ' must give Nothing, not an error.
        Assert.Null(code.FindControl("Box1"))
    End Sub
End Class
