' The tests share the console and the working folder, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Needs the data and the hosted web service that ./run test starts first.</summary>
Public Class ServiceTests
    ''' <summary>The customers of Northwind.sql.</summary>
    Friend Shared ReadOnly CustomerIDs() As String = {"ALFKI", "BONAP", "CHOPS"}

    Friend Shared Function IDs(ByVal data As DataSet) As String()
        Return data.Tables("Customer").Rows.Cast(Of DataRow)().Select(Function(row) CStr(row("CustomerID"))).ToArray()
    End Function

    <Fact> Public Sub GetCustomersReadsTheCustomersTable()
        Dim data As DataSet = New DataWebService.Service1().GetCustomers()
        Assert.Equal("Order", data.DataSetName)
        Assert.Equal(CustomerIDs, IDs(data))
    End Sub

    <Fact> Public Sub ClientProxyGetsTheCustomersFromTheHostedService()
        Dim client As New Excel_with_VSTO.wsGetCustomer.Service1()
        Assert.Equal(CustomerIDs, IDs(client.GetCustomers()))
        Assert.Equal(CustomerIDs, IDs(client.EndGetCustomers(client.BeginGetCustomers(Nothing, Nothing))))
    End Sub
End Class
