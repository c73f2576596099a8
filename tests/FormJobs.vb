Imports System.Text.RegularExpressions

''' <summary>
''' One test for each job of the window, on ten orders put in by ResetDatabases.
''' </summary>
Public Class FormJobs
    Implements IDisposable

    ReadOnly frmTest As frmHistory
    ReadOnly strActions() As String = {"cmdTest", "cmdCommitDates", "cmdCreditIncr", "cmdCreditDecr", "cmdInvIncr", "cmdInvDecr"}

    Public Sub New()
        ResetDatabases(10)
        frmTest = OpenForm()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frmTest.Dispose()
    End Sub

    Function Enabled(ByVal strButton As String) As Boolean
        Return Find(Of Button)(frmTest, strButton).Enabled
    End Function

    Function Dates(ByVal strCatalog As String, ByVal strSQL As String) As List(Of Date)
        Return Query(strCatalog, strSQL).Select(Function(objDate) CDate(objDate)).ToList()
    End Function

    <Fact>
    Public Sub Start_EnablesOnlyConnectAndClose()
        Assert.True(Enabled("cmdConnect") AndAlso Enabled("cmdClose"))
        Assert.DoesNotContain(True, strActions.Concat({"cmdHalt"}).Select(AddressOf Enabled))
    End Sub

    <Fact>
    Public Sub StartBack_SetsStartDateQuartersBack()
        Find(Of NumericUpDown)(frmTest, "updQuarters").Value = 2
        Assert.Equal(CStr(#7/1/2001#), Shown(frmTest, "txtStartDate"))
    End Sub

    <Fact>
    Public Sub Connect_ShowsOrdersDatesAndLimits()
        ' Disconnect, clicked while the dry run counts the days, waits until Connect is done
        Click(frmTest, "cmdConnect", "OK", "cmdConnect")
        Assert.Equal("Disconnect", Find(Of Button)(frmTest, "cmdConnect").Text)
        Assert.Equal("10", Shown(frmTest, "txtOrders"))
        Assert.Equal(Format(#1/1/2001#, "Short Date"), Shown(frmTest, "txtStartDate"))
        Assert.Equal(Format(#1/5/2001#, "Short Date"), Shown(frmTest, "txtEndDate"))
        Assert.Equal({"$1,000", "$10,000", "500", "1,200"},
                     {Shown(frmTest, "txtCreditMin"), Shown(frmTest, "txtCreditMax"), Shown(frmTest, "txtInvMin"), Shown(frmTest, "txtInvMax")})
        Assert.DoesNotContain(False, strActions.Select(AddressOf Enabled))
    End Sub

    <Fact>
    Public Sub Disconnect_ClosesConnectionsAndDisablesActions()
        Click(frmTest, "cmdConnect")
        Click(frmTest, "cmdConnect")
        Assert.Equal("Connect", Find(Of Button)(frmTest, "cmdConnect").Text)
        Assert.DoesNotContain(True, strActions.Select(AddressOf Enabled))
        Assert.All({"cnnCust", "cnnProd", "cnnNet"}, Sub(strName) Assert.Equal(ConnectionState.Closed, Connection(frmTest, strName).State))
    End Sub

    <Fact>
    Public Sub Test_ReportsEndDateAndLastDayWithoutChangingOrders()
        Click(frmTest, "cmdConnect")
        Find(Of NumericUpDown)(frmTest, "updOPDStart").Value = 4
        Find(Of NumericUpDown)(frmTest, "updOPDIncr").Value = 1
        Click(frmTest, "cmdTest")
        ' 4 orders on 1/1, 5 on 1/2, the tenth on 1/3
        Assert.Equal(Format(#1/3/2001#, "Short Date"), Shown(frmTest, "txtEndDate"))
        Assert.Equal("5", Shown(frmTest, "txtOPD"))
        Assert.All(Dates("OCE_Cust", "SELECT OrderDate FROM Orders"), Sub(datOrder) Assert.Equal(#6/1/2005#, datOrder))
    End Sub

    <Fact>
    Public Sub Commit_DatesEveryTableAsTheDryRunCounts()
        Click(frmTest, "cmdConnect")
        Click(frmTest, "cmdTest")
        Dim strTestEnd As String = Shown(frmTest, "txtEndDate")
        ' Disconnect, clicked while the reader is open, waits until the dates are written
        Dim strMessage As String = Click(frmTest, "cmdCommitDates", "OK", "cmdConnect")

        Assert.Matches("^50 records updated in \d+ minutes\.$", strMessage)
        Assert.Equal(strTestEnd, Shown(frmTest, "txtEndDate"))
        Dim lstOrder As List(Of Date) = Dates("OCE_Cust", "SELECT OrderDate FROM Orders ORDER BY OrderID")
        ' Days 0 to 2 take 2 orders 11.5 hours apart, day 3 takes 3
        Assert.Equal({"1/1 11:30", "1/1 23:00", "1/2 11:30", "1/2 23:00", "1/3 11:30", "1/3 23:00", "1/4 7:40", "1/4 15:20", "1/4 23:00"},
                     lstOrder.Take(9).Select(Function(datOrder) datOrder.AddSeconds(30).ToString("M/d H:mm")))
        Assert.Equal(#1/5/2001#, lstOrder(9).Date)
        Dim lstShip As List(Of Object) = Query("OCE_Cust", "SELECT RequiredShipDate FROM Orders ORDER BY OrderID")
        Assert.Equal(DBNull.Value, lstShip(0))
        Assert.Equal(lstOrder.Skip(1).Select(Function(datOrder) datOrder.AddDays(7)), lstShip.Skip(1).Select(Function(objShip) CDate(objShip)))
        Assert.Equal(lstOrder, Dates("OCE_Cust", "SELECT OrderDate FROM Invoices ORDER BY OrderID"))
        Dim lstInvoiceShip As List(Of Date) = Dates("OCE_Cust", "SELECT ShipDate FROM Invoices ORDER BY OrderID")
        Dim lstPurchase As List(Of Date) = Dates("OCE_Prod", "SELECT OrderDate FROM PurchaseOrders ORDER BY ReferenceID")
        Dim lstOrderTransaction As List(Of Date) = Dates("OMB_Network", "SELECT TransactionDate FROM Transactions WHERE TransactionTypeID = 31 ORDER BY Reference")
        Dim lstShipTransaction As List(Of Date) = Dates("OMB_Network", "SELECT TransactionDate FROM Transactions WHERE TransactionTypeID = 32 ORDER BY Reference")
        For intOrder As Integer = 0 To 9
            Assert.InRange(lstInvoiceShip(intOrder), lstOrder(intOrder).AddHours(1), lstOrder(intOrder).AddHours(21))
            Assert.InRange(lstPurchase(intOrder), lstOrder(intOrder).AddSeconds(1), lstOrder(intOrder).AddSeconds(3))
            Assert.InRange(lstOrderTransaction(intOrder), lstOrder(intOrder).AddSeconds(1), lstOrder(intOrder).AddSeconds(3))
            Assert.InRange(lstShipTransaction(intOrder), lstInvoiceShip(intOrder).AddSeconds(1), lstInvoiceShip(intOrder).AddSeconds(3))
        Next
    End Sub

    <Fact>
    Public Sub Halt_StopsCommitWhenTheDayIsFinished()
        Click(frmTest, "cmdConnect")
        Dim strMessage As String = Click(frmTest, "cmdCommitDates", "OK", "cmdHalt")
        Assert.StartsWith("10 records updated", strMessage)
        Assert.Equal(Format(#1/2/2001#, "Short Date"), Shown(frmTest, "txtEndDate"))
        Assert.Equal({#1/1/2001 11:30:00 AM#, #1/1/2001 11:00:00 PM#, #6/1/2005#},
                     Dates("OCE_Cust", "SELECT OrderDate FROM Orders ORDER BY OrderID").Take(3))
    End Sub

    <Fact>
    Public Sub CreditIncrease_AsksToExtendExpiringCards()
        Query("OMB_Network", "UPDATE Authorize SET ExpDate = @p0 WHERE ChargeLimit = 1000", #12/1/2020#)
        Click(frmTest, "cmdConnect")
        Dim strMessage As String = Click(frmTest, "cmdCreditIncr", "Yes")
        Assert.StartsWith("1 credit cards have expired", strMessage)
        Assert.Equal({"$2,000", "$11,000"}, {Shown(frmTest, "txtCreditMin"), Shown(frmTest, "txtCreditMax")})
        Assert.Equal({2000, 11000}, Query("OMB_Network", "SELECT ChargeLimit FROM Authorize " &
            "WHERE Charges = 0 AND Holds = 0 AND Available = ChargeLimit ORDER BY ChargeLimit").Select(Function(objLimit) CInt(objLimit)))
        Assert.Equal({#12/1/2021#, #1/1/2100#}, Dates("OMB_Network", "SELECT ExpDate FROM Authorize ORDER BY ChargeLimit"))
        Assert.Equal({#1/1/2100#}, Dates("OCE_Cust", "SELECT ExpDate FROM CustCards"))
    End Sub

    <Fact>
    Public Sub CreditIncrease_AsksNothingWhenNoCardExpires()
        Click(frmTest, "cmdConnect")
        Assert.Null(Click(frmTest, "cmdCreditIncr", "No"))
        Assert.Equal({"$2,000", "$11,000"}, {Shown(frmTest, "txtCreditMin"), Shown(frmTest, "txtCreditMax")})
        Assert.Equal({#1/1/2099#, #1/1/2099#}, Dates("OMB_Network", "SELECT ExpDate FROM Authorize"))
    End Sub

    <Fact>
    Public Sub CreditDecrease_LowersLimitsAndClearsCharges()
        Click(frmTest, "cmdConnect")
        Click(frmTest, "cmdCreditDecr")
        Assert.Equal({"$0", "$9,000"}, {Shown(frmTest, "txtCreditMin"), Shown(frmTest, "txtCreditMax")})
        Assert.Equal({0, 9000}, Query("OMB_Network", "SELECT ChargeLimit FROM Authorize " &
            "WHERE Charges = 0 AND Holds = 0 AND Available = ChargeLimit ORDER BY ChargeLimit").Select(Function(objLimit) CInt(objLimit)))
    End Sub

    <Theory>
    <InlineData("cmdInvIncr", 100)>
    <InlineData("cmdInvDecr", -100)>
    Public Sub Inventory_ChangesEveryProductBy100(ByVal strButton As String, ByVal intChange As Integer)
        Click(frmTest, "cmdConnect")
        Click(frmTest, strButton)
        Assert.Equal({Format(500 + intChange, "#,##0"), Format(1200 + intChange, "#,##0")}, {Shown(frmTest, "txtInvMin"), Shown(frmTest, "txtInvMax")})
        Assert.Equal({500 + intChange, 1200 + intChange},
                     Query("OCE_Prod", "SELECT BeginningInventory FROM Products ORDER BY BeginningInventory").Select(Function(objUnits) CInt(objUnits)))
    End Sub

    <Fact>
    Public Sub Close_ClosesConnectionsAndWindow()
        Click(frmTest, "cmdConnect")
        Click(frmTest, "cmdClose")
        Assert.True(frmTest.IsDisposed)
        Assert.All({"cnnCust", "cnnProd", "cnnNet"}, Sub(strName) Assert.Equal(ConnectionState.Closed, Connection(frmTest, strName).State))
    End Sub
End Class
