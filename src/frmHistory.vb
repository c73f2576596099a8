Option Strict On
Imports System.Data.SqlClient

Public Class frmHistory

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New frmHistory())
    End Sub

    Dim strCustServer As String = "(LOCAL)"
    Dim strProdServer As String = "(LOCAL)"
    Dim strNetServer As String = "(LOCAL)"
    Dim strCustConn As String
    Dim strProdConn As String
    Dim strNetConn As String
    Dim cnnCust As New SqlConnection
    Dim cnnProd As New SqlConnection
    Dim cnnNet As New SqlConnection
    Dim cmmCust As New SqlCommand
    Dim cmmProd As New SqlCommand
    Dim cmmNet As New SqlCommand
    Dim strSQL As String
    Dim intOrders As Integer
    ''' <summary>
    ''' Snapped to a quarter start on connect. updQuarters counts back from it.
    ''' </summary>
    Dim datStart As Date = #1/1/2002#
    Dim blnHalt As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        'Build the connection strings
        strCustConn = "Data Source=" & strCustServer & _
            ";Initial Catalog=OCE_Cust;Integrated Security=SSPI"
        strProdConn = "Data Source=" & strProdServer & _
            ";Initial Catalog=OCE_Prod;Integrated Security=SSPI"
        strNetConn = "Data Source=" & strNetServer & _
            ";Initial Catalog=OMB_Network;Integrated Security=SSPI"

    End Sub

    Private Sub cmdConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConnect.Click
        Dim lngMonth As Integer

        'Procedure disconnects or connects to database & queries order count & date
        If cmdConnect.Text = "Disconnect" Then
            cnnCust.Close()
            cnnProd.Close()
            cnnNet.Close()
            cmdConnect.Text = "Connect"
            ControlState(False)
            Exit Sub
        Else
            cnnCust.ConnectionString = strCustConn
            cnnCust.Open()
            cnnProd.ConnectionString = strProdConn
            cnnProd.Open()
            cnnNet.ConnectionString = strNetConn
            cnnNet.Open()
            cmdConnect.Text = "Disconnect"
            'Get the number of orders
            With cmmCust
                .Connection = cnnCust
                .CommandType = CommandType.Text
                .CommandText = "SELECT COUNT(OrderID) FROM Orders"
                ' Counted once per connect. The test run, the progress bar range and the
                ' order-count box all use this value.
                intOrders = CType(.ExecuteScalar, Integer)
            End With
            txtOrders.Text = Format(intOrders, "#,##0")
            With cmmProd
                .Connection = cnnProd
            End With
            'Set the start date
            lngMonth = Month(datStart)
            ' Months 9-12 snap to 9/1, 6-8 to 6/1, 3-5 to 3/1 and 1-2 to 1/1 of the same year. The
            ' initial 1/1/2002 stays as it is.
            If lngMonth > 8 Then
                datStart = CDate("9/1/" & datStart.Year)
            Else
                If lngMonth > 5 Then
                    datStart = CDate("6/1/" & datStart.Year)
                Else
                    If lngMonth > 2 Then
                        datStart = CDate("3/1/" & datStart.Year)
                    Else
                        datStart = CDate("1/1/" & datStart.Year)
                    End If
                End If
            End If
            ' Four quarters back, the same as the initial updQuarters value of 4 (4 × -3 months).
            txtStartDate.Text = Format(datStart.AddYears(-1), "Short Date")
            ' Assume new database and run the test and the display procedures
            cmdTest_Click(Nothing, Nothing)
            UpdateChargeLimits()
            UpdateInventoryLevels()
            ' Actions are enabled only after the forced test run, so pgbBulk.Maximum is already
            ' set when Commit becomes clickable.
            ControlState(True)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Values are converted to Integer, so the limits show as whole dollars.
    ''' </summary>
    Private Sub UpdateChargeLimits()
        ' Display the current credit limits
        With cmmNet
            .Connection = cnnNet
            .CommandType = CommandType.Text
            .CommandText = "SELECT MIN(ChargeLimit) FROM Authorize"
            txtCreditMin.Text = Format(CType(.ExecuteScalar, Integer), "$#,##0")
            .CommandText = "SELECT MAX(ChargeLimit) FROM Authorize"
            txtCreditMax.Text = Format(CType(.ExecuteScalar, Integer), "$#,##0")
        End With

    End Sub

    Private Sub UpdateInventoryLevels()
        ' Display the current inventory levels
        With cmmProd
            .Connection = cnnProd
            .CommandType = CommandType.Text
            .CommandText = "SELECT MIN(BeginningInventory) FROM Products"
            txtInvMin.Text = Format(CType(.ExecuteScalar, Integer), "#,##0")
            .CommandText = "SELECT MAX(BeginningInventory) FROM Products"
            txtInvMax.Text = Format(CType(.ExecuteScalar, Integer), "#,##0")
        End With

    End Sub

    ''' <summary>
    ''' Dry run of the Commit day spreading. It walks intOrders orders without touching the database
    ''' and reports the last date and the size of the last full day.
    ''' </summary>
    Private Sub cmdTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTest.Click
        Dim datVal As Date
        Dim lngItem As Integer
        Dim lngOPD As Integer
        Dim lngOPDCount As Integer
        Dim sngOPDIncr As Decimal
        Dim lngOrder As Integer

        cmdTest.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        'Get the start date
        datVal = CDate(txtStartDate.Text)
        'Default controls
        pgbBulk.Maximum = intOrders
        'Get the starting number of orders per day
        lngOPD = CInt(updOPDStart.Value)
        'Get the number of orders to add per day
        sngOPDIncr = updOPDIncr.Value

        'Start the progress bar
        pgbBulk.Value = 0
        lngItem = 1
        lngOPDCount = 0
        ' DoEvents below runs clicks, and Connect reads the limits after calling this, so
        ' Disconnect waits for the loop.
        cmdConnect.Enabled = False
        For lngOrder = 1 To intOrders
            'Check if the day is completed
            If lngItem >= CInt(lngOPDCount * sngOPDIncr) + lngOPD Then
                'Increment the date
                datVal = datVal.AddDays(1)
                'Increment the day count
                lngOPDCount = lngOPDCount + 1
                txtOPD.Text = CStr(lngItem)
                lngItem = 0
                Application.DoEvents()
            End If
            lngItem = lngItem + 1
            'Update the progress bar
            pgbBulk.Value = lngOrder
        Next
        cmdConnect.Enabled = True

        ' Update the controls
        txtEndDate.Text = Format(datVal, "Short Date")

        cmdTest.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cmdCommitDates_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCommitDates.Click
        Dim cnnLocalCust As New SqlConnection
        Dim cmmLocalCust As New SqlCommand
        Dim datDay As Date
        Dim datStartHour As Date
        Dim sngHours As Double
        Dim lngOPDCount As Integer
        Dim lngItem As Integer
        Dim sngOPDIncr As Decimal
        Dim lngOPD As Integer
        Dim lngOPDStart As Integer
        Dim lngInvoice As Integer
        Dim rdrCust As SqlDataReader
        Dim lngStatus As Integer
        Dim strMsg As String
        Dim intMinute As Integer

        ' Get the starting minute
        intMinute = DatePart(DateInterval.Minute, Now)

        'Assign values to variables
        lngOPDStart = CInt(updOPDStart.Value)
        ' Day n (counting from 0) gets CInt(n * increment) + starting orders, spaced 23 hours /
        ' that count apart. With the defaults 2 and 0.2, days 0 to 2 get 2 orders 11.5 hours
        ' apart, day 3 gets 3 and day 8 gets 4.
        sngOPDIncr = updOPDIncr.Value
        datDay = CDate(txtStartDate.Text)
        ' Re-initialize controls
        cmdClose.Enabled = False
        cmdHalt.Enabled = True
        ' Everything but Halt is disabled because DoEvents in the loop lets clicks run while the
        ' reader is still open.
        ControlState(False)
        Me.Cursor = Cursors.WaitCursor
        blnHalt = False

        'Connect to local customer database for the updates
        With cnnLocalCust
            .ConnectionString = strCustConn
            ' cnnCust already carries the open reader from cmmCust, and a connection with an open
            ' SqlDataReader cannot run other commands, so the Orders and Invoices updates go
            ' through this second connection.
            .Open()
        End With
        'Get the data for orders
        With cmmCust
            ' This timeout stays on cmmCust for later commands, including the CustCards update.
            .CommandTimeout = 150
            .Connection = cnnCust
            .CommandType = CommandType.Text
            ' Dates are handed out in OrderID order, so lower IDs get earlier dates.
            .CommandText = "SELECT OrderID, RequiredShipDate FROM Orders ORDER BY OrderID"
            rdrCust = .ExecuteReader
        End With
        'Use the local command and connection for the Customer updates
        With cmmLocalCust
            .Connection = cnnLocalCust
            .CommandType = CommandType.Text
        End With
        With cmmNet
            .Connection = cnnNet
            .CommandType = CommandType.Text
        End With

        pgbBulk.Value = 0
        lngItem = 1
        lngOPDCount = 0

        'Loop through the resultset, updating database records for all tables
        ' across all 3 databases
        With rdrCust
            ' Each UPDATE commits on its own, so after a halt or an exception the orders already
            ' processed keep their new dates.
            ' Disconnect would close cnnCust under the open reader.
            cmdConnect.Enabled = False
            Try
                Do While .Read
                    Randomize()
                    lngInvoice = rdrCust.GetInt32(0)
                    'Get the number of orders for the current day
                    lngOPD = CInt(lngOPDCount * sngOPDIncr) + lngOPDStart
                    'Get the number of hours between based on orders per day
                    sngHours = 23! / lngOPD
                    'Update the date
                    datDay = datDay.AddHours(sngHours)
                    'Build the new Orders table SQL update statement
                    strSQL = "UPDATE Orders SET OrderDate = @OrderDate"
                    'Only update shipped dates
                    If Not IsDBNull(rdrCust.Item(1)) Then
                        'Ship 7 days later
                        strSQL = strSQL & ", RequiredShipDate = @RequiredShipDate"
                    End If
                    strSQL = strSQL & ", LastStatusUpdate = @LastStatusUpdate"
                    strSQL = strSQL & " WHERE OrderID = @OrderID"
                    'Apply the command to the Customer database
                    With cmmLocalCust
                        .CommandText = strSQL
                        .Parameters.Clear()
                        .Parameters.AddWithValue("@OrderDate", datDay)
                        ' This is added even when the SQL has no @RequiredShipDate. SQL Server ignores
                        ' an unused parameter, so null ship dates stay null.
                        .Parameters.AddWithValue("@RequiredShipDate", datDay.AddDays(7))
                        .Parameters.AddWithValue("@LastStatusUpdate", datDay.AddSeconds(5))
                        .Parameters.AddWithValue("@OrderID", lngInvoice)
                        ' Sums rows affected across all five updates, so one order counts once for
                        ' every row it touches in any table.
                        lngStatus = lngStatus + .ExecuteNonQuery
                    End With

                    'Get the ship date
                    If datDay.Hour < 8 Then
                        'Before 8:00 AM - between 9:00 AM and 5:00 PM the same day
                        datStartHour = datDay.AddHours(9 - datDay.Hour + (Rnd() * 8))
                    ElseIf datDay.Hour > 15 Then
                        'After 4:00 PM - between 8:00 AM and 12:00 PM the next day
                        datStartHour = datDay.AddHours((-datDay.Hour + 8) + (Rnd() * 4))
                        datStartHour = datStartHour.AddDays(1)
                    Else
                        'During the day - add 1 or 2 hours
                        datStartHour = datDay.AddHours(1 + Rnd())
                    End If
                    'Update the PurchaseOrders table in OCE_Prod
                    '1-3 seconds after the order
                    strSQL = "UPDATE PurchaseOrders SET OrderDate = @OrderDate"
                    strSQL = strSQL & " WHERE ReferenceID = @ReferenceID"
                    With cmmProd
                        .CommandText = strSQL
                        .Parameters.Clear()
                        .Parameters.AddWithValue("@OrderDate", datDay.AddSeconds(1 + (Rnd() * 2)))
                        .Parameters.AddWithValue("@ReferenceID", lngInvoice)
                        lngStatus = lngStatus + .ExecuteNonQuery

                    End With

                    ' Updating Invoices' Ship date
                    strSQL = "UPDATE Invoices SET OrderDate = @OrderDate"
                    strSQL = strSQL & ", ShipDate = @ShipDate"
                    strSQL = strSQL & " WHERE OrderID = @OrderID"
                    'Apply the command to the Customer database
                    With cmmLocalCust
                        .CommandText = strSQL
                        .Parameters.Clear()
                        .Parameters.AddWithValue("@OrderDate", datDay)
                        .Parameters.AddWithValue("@ShipDate", datStartHour)
                        .Parameters.AddWithValue("@OrderID", lngInvoice)
                        lngStatus = lngStatus + .ExecuteNonQuery
                    End With

                    'Update the OMB_Network database
                    strSQL = "UPDATE Transactions SET TransactionDate = @TransactionDate"
                    ' Type 31 rows take the order time and rows above 31 take the ship time. Each is 1
                    ' to just under 3 seconds later, since Rnd is in [0, 1).
                    strSQL = strSQL & " WHERE Reference = @Reference" & _
                        " AND TransactionTypeID = 31"
                    With cmmNet
                        .CommandText = strSQL
                        .Parameters.Clear()
                        .Parameters.AddWithValue("@TransactionDate", datDay.AddSeconds(1 + (Rnd() * 2)))
                        .Parameters.AddWithValue("@Reference", lngInvoice)
                        lngStatus = lngStatus + .ExecuteNonQuery
                    End With
                    strSQL = "UPDATE Transactions SET TransactionDate = @TransactionDate"
                    strSQL = strSQL & " WHERE Reference = @Reference" & _
                        " AND TransactionTypeID > 31"
                    With cmmNet
                        .CommandText = strSQL
                        .Parameters.Clear()
                        .Parameters.AddWithValue("@TransactionDate", datStartHour.AddSeconds(1 + (Rnd() * 2)))
                        .Parameters.AddWithValue("@Reference", lngInvoice)
                        lngStatus = lngStatus + .ExecuteNonQuery
                    End With
                    'Check if the day is completed
                    If lngItem >= lngOPD Then
                        'Back to midnight
                        datDay = datDay.AddHours(-datDay.Hour)
                        'Increment the date
                        datDay = datDay.AddDays(1)
                        'Increment the day count
                        lngOPDCount = lngOPDCount + 1
                        txtOPD.Text = CStr(lngItem)
                        lngItem = 0
                        ' This is the only point where a Halt click is seen, so a halt always finishes
                        ' the current day first.
                        Application.DoEvents()
                        'The halt button can be clicked
                        If blnHalt Then
                            'Exit the loop
                            Exit Do
                        End If
                    End If
                    lngItem = lngItem + 1
                    With pgbBulk
                        ' Maximum was set from intOrders by cmdTest_Click, which cmdConnect_Click runs
                        ' before enabling Commit.
                        .Value = .Value + 1
                    End With
                Loop
            Finally
                ' Closed so cnnCust can run commands again for the other buttons, also after an error.
                rdrCust.Close()
                cnnLocalCust.Close()
                cmdConnect.Enabled = True
            End Try
            'Display the last order date
            txtEndDate.Text = Format(datDay, "Short Date")
        End With
        cmdClose.Enabled = True
        cmdHalt.Enabled = False
        ControlState(True)
        Me.Cursor = Cursors.Default
        'Calculate the number of minutes elapsed
        intMinute = DatePart(DateInterval.Minute, Now) - intMinute
        ' Elapsed minutes wrap at the hour: starting at minute 50 and ending at minute 5 gives 5 -
        ' 50 + 60 = 15. Equal minutes report 60.
        If intMinute <= 0 Then intMinute = intMinute + 60
        strMsg = Format(lngStatus, "#,##0") & " records updated in " & CStr(intMinute) & " minutes."
        MsgBox(strMsg, , "Backdating Operation Complete")

    End Sub

    Private Sub cmdCreditIncr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreditIncr.Click
        Dim lngCardsExpire As Integer
        Dim strCardMsg As String
        Dim blnExtendCardDates As Boolean

        cmdClose.Enabled = False
        cmdCreditIncr.Enabled = False
        'Diplay the hourglass mouse pointer
        Me.Cursor = Cursors.WaitCursor

        ' Check for credit cards that are expired or will expire within a month
        ' Ask user permission to add one year to all expiration date
        With cmmNet
            ' The 300-second timeout set below stays on cmmNet for later commands, including the
            ' Transactions updates in Commit.
            .Connection = cnnNet
            .CommandType = CommandType.Text
            ' DATEDIFF is negative for cards already past ExpDate, so expired cards are counted
            ' too.
            .CommandText = "SELECT COUNT(*) FROM Authorize " & _
                "WHERE DATEDIFF(day, GETDATE(), ExpDate) < 31"
            lngCardsExpire = CType(.ExecuteScalar, Integer)
        End With
        If lngCardsExpire > 0 Then
            strCardMsg = Format(lngCardsExpire, "#,##0") & _
                " credit cards have expired or will expire in a month." & _
                ControlChars.Cr & ControlChars.Lf
            strCardMsg = strCardMsg & "Do you want to add one year " & _
                "to all credit card expiration dates?"
            If MsgBox(strCardMsg, MsgBoxStyle.YesNo, "Credit Cards Are Expiring") = MsgBoxResult.Yes Then
                blnExtendCardDates = True
            End If

        End If
        ' Add $1,000 to credit limit and clear the charges and holds
        With cmmNet
            'Build the SQL query
            .CommandTimeout = 300
            ' SQL Server evaluates every right-hand side against the row as it was before the
            ' update, so Available gets the new limit, not the old limit plus 2,000.
            .CommandText = "UPDATE Authorize SET " & _
                "ChargeLimit = ChargeLimit + 1000, " & _
                "Charges = 0, " & _
                "Holds = 0, " & _
                "Available = ChargeLimit + 1000"
            'Apply the command to the database
            .ExecuteNonQuery()
            ' When accepted, every card is extended, not only the ones counted above.
            If blnExtendCardDates Then
                ' Extend the expiration date one year
                .CommandText = "UPDATE Authorize SET " & _
                    "ExpDate = DATEADD(year, 1, ExpDate)"
                .ExecuteNonQuery()
                ' Also update the CustCards table (may receieve new cards next year!)
                With cmmCust
                    ' cmmCust still uses cnnCust and the command type set in cmdConnect_Click.
                    .CommandText = "UPDATE CustCards SET " & _
                        "ExpDate = DATEADD(year, 1, ExpDate)"
                    .ExecuteNonQuery()
                End With
            End If
        End With

        'Update the control values
        UpdateChargeLimits()

        'Enable the command buttons & Restore the mouse pointer
        cmdCreditIncr.Enabled = True
        cmdClose.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cmdCreditDecr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreditDecr.Click
        'Disable the activator button
        cmdCreditDecr.Enabled = False
        'Disable controls
        cmdClose.Enabled = False
        'Diplay the hourglass mouse pointer
        Me.Cursor = Cursors.WaitCursor
        'Subtract $1,000 from the credit limit and clear the charges and holds
        With cmmNet
            .CommandTimeout = 300
            .Connection = cnnNet
            .CommandType = CommandType.Text
            'Build the SQL query
            .CommandText = "UPDATE Authorize SET " & _
                "ChargeLimit = ChargeLimit - 1000, " & _
                "Charges = 0, " & _
                "Holds = 0, " & _
                "Available = ChargeLimit - 1000"
            'Apply the command to the database
            .ExecuteNonQuery()
        End With

        'Update the control values
        UpdateChargeLimits()

        'Enable the command buttons & Restore the mouse pointer
        cmdCreditDecr.Enabled = True
        'Enable controls
        cmdClose.Enabled = True
        'Restore the mouse pointer
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cmdInvIncr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdInvIncr.Click
        'Disable the activator button
        cmdInvIncr.Enabled = False
        'Disable controls
        cmdClose.Enabled = False
        'Diplay the hourglass mouse pointer
        Me.Cursor = Cursors.WaitCursor
        'Build the SQL query
        With cmmProd
            .Connection = cnnProd
            .CommandType = CommandType.Text
            ' Applies to every product. UpdateInventoryLevels re-reads the min and max afterwards.
            .CommandText = "UPDATE Products SET BeginningInventory = BeginningInventory + 100"
            'Apply the command to the database
            .ExecuteNonQuery()
        End With
        ' Update the control values
        UpdateInventoryLevels()

        'Enable the command buttons
        cmdInvIncr.Enabled = True
        'Enable controls
        cmdClose.Enabled = True
        'Restore the mouse pointer
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cmdInvDecr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdInvDecr.Click
        'Disable the activator button
        cmdInvDecr.Enabled = False
        'Disable controls
        cmdClose.Enabled = False
        'Diplay the hourglass mouse pointer
        Me.Cursor = Cursors.WaitCursor
        'Build the SQL query
        With cmmProd
            .Connection = cnnProd
            .CommandType = CommandType.Text
            .CommandText = "UPDATE Products SET BeginningInventory = BeginningInventory - 100"
            'Apply the command to the database
            .ExecuteNonQuery()
        End With
        ' Update the control values
        UpdateInventoryLevels()

        'Enable the command buttons
        cmdInvDecr.Enabled = True
        'Enable controls
        cmdClose.Enabled = True
        'Restore the mouse pointer
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Connect, Close and Halt are set by the callers, not here.
    ''' </summary>
    Private Sub ControlState(ByVal blnEnabled As Boolean)
        cmdTest.Enabled = blnEnabled
        cmdCommitDates.Enabled = blnEnabled
        cmdCreditIncr.Enabled = blnEnabled
        cmdCreditDecr.Enabled = blnEnabled
        cmdInvIncr.Enabled = blnEnabled
        cmdInvDecr.Enabled = blnEnabled
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        cnnCust.Close()
        cnnProd.Close()
        cnnNet.Close()
        Me.Close()
    End Sub

    Private Sub updQuarters_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles updQuarters.ValueChanged
        ' Counts back from datStart, which is snapped to a quarter start on connect and is still
        ' 1/1/2002 before that. Any date typed by hand is replaced.
        txtStartDate.Text = CStr(datStart.AddMonths(-3 * CInt(updQuarters.Value)))
    End Sub

    ''' <summary>
    ''' Commit checks this flag only when a day ends.
    ''' </summary>
    Private Sub cmdHalt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHalt.Click
        'Set the flag which forces the loop to exit
        blnHalt = True
    End Sub

End Class
