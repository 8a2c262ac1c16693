Option Explicit On
Imports System.Web.Services
Imports System.Data
Imports System.Data.OleDb

''' <summary>
''' Exposes one web method that reads a whole table through OLE DB and returns it as a DataSet.
''' </summary>
<WebService(Namespace:="http://tempuri.org/DataWebService/Service1")>
Public Class Service1
    Inherits System.Web.Services.WebService

#Region " Component Designer Generated Code "

    'Use the Web Service Designer to add web services to your project.  It will work well
    '  because the code it generates will follow this format.  If you create your
    '  Web Service manually, you will have to extend this format in order for the
    '  Web Service Designer to be able to parse and understand your Web Service.
    '
    '  Keep in mind that no namespace need be specified.  By default, having no namespace
    '  specified, a namespace of "http://tempuri.org/" is used.  You will typically
    '  want to change that to your name, or your company name
    '  as the namespace.
    '

    Public Sub New()
        MyBase.New()

        'This call is required by the Web Service Designer.
        InitializeComponent()

        'Add your own initialization code after the InitializeComponent() call

    End Sub

    'Required by the Web Service Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Service Designer
    'It can be modified using the Web Service Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
    End Sub

    ''' <summary>
    ''' The designer setup in this class never assigns components, so the Nothing check is what
    ''' keeps this from failing; base disposal always runs last.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'Do not modify this method.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    ''' <summary>
    ''' The Jet provider opens the Access file at this fixed local path, so every call fails unless
    ''' that file exists there on the server.
    ''' </summary>
    Private Shared sConnection As String = "Provider=Microsoft.Jet.Oledb.4.0;User ID=Admin;Data Source=" & _
        "C:\FieldContent\DEVT1-75\Demos\Demo Files\Demo 3\Northwind.mdb;"

    ''' <summary>
    ''' Runs whatever query text it receives. The new DataSet is named "Order", and the rows go into
    ''' its "Customer" table.
    ''' </summary>
    Private Function RunSQLWithDataSet(ByVal sSQL As String, ByVal sConnectionString As String) As DataSet
        Dim daCustomer As OleDbDataAdapter
        Dim dsCustomer As DataSet

        dsCustomer = New DataSet("Order")
        ' The adapter creates its own connection from the string; Fill opens it and closes it
        ' again, so nothing stays open between calls.
        daCustomer = New OleDbDataAdapter(sSQL, sConnectionString)
        'now open the recordset
        daCustomer.Fill(dsCustomer, "Customer")
        Return dsCustomer
    End Function

    ''' <summary>
    ''' Each call reads the entire Customers table with no filter or paging, so the response grows
    ''' with the table; the DataSet is serialized to XML for callers.
    ''' </summary>
    <WebMethod()> Public Function GetCustomers() As DataSet
        Dim dsCustomers As DataSet

        dsCustomers = RunSQLWithDataSet("SELECT * FROM Customers", sConnection)
        Return dsCustomers

    End Function


End Class
