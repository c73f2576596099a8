Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real frmHistory as a user does: clicks its buttons, reads its boxes and answers its
''' message boxes. The rows of the three databases are put in and read back through (LOCAL).
''' </summary>
Module FormDriver

    ''' <summary>
    ''' Runs the statement with its values as @p0, @p1, ... and returns the first column of its rows.
    ''' </summary>
    Function Query(ByVal strCatalog As String, ByVal strSQL As String, ByVal ParamArray objValues() As Object) As List(Of Object)
        Dim lstValues As New List(Of Object)
        Using cnnTest As New SqlConnection("Data Source=(LOCAL);Initial Catalog=" & strCatalog & ";Integrated Security=SSPI")
            cnnTest.Open()
            Dim cmmTest As New SqlCommand(strSQL, cnnTest)
            For intValue As Integer = 0 To objValues.Length - 1
                cmmTest.Parameters.AddWithValue("@p" & intValue, objValues(intValue))
            Next
            Using rdrTest As SqlDataReader = cmmTest.ExecuteReader()
                Do While rdrTest.Read()
                    lstValues.Add(rdrTest(0))
                Loop
            End Using
        End Using
        Return lstValues
    End Function

    ''' <summary>
    ''' Creates the three databases anew from src/Database and puts in the orders, dated 6/1/2005, each
    ''' with its invoice, purchase order and two transactions; order 1 has no RequiredShipDate.
    ''' </summary>
    Sub ResetDatabases(ByVal intOrders As Integer)
        Dim strFolder As String = Path.Combine(Path.GetDirectoryName(GetType(FormDriver).Assembly.Location), "Database")
        For Each strCatalog As String In New String() {"OCE_Cust", "OCE_Prod", "OMB_Network"}
            Dim strSchema As String = File.ReadAllText(Path.Combine(strFolder, strCatalog & ".sql"))
            For Each mtcTable As Match In Regex.Matches(strSchema, "CREATE TABLE (\w+)")
                Query(strCatalog, "DROP TABLE IF EXISTS " & mtcTable.Groups(1).Value)
            Next
            Query(strCatalog, strSchema)
        Next
        For intOrder As Integer = 1 To intOrders
            Query("OCE_Cust", "INSERT INTO Orders VALUES (@p0, @p1, @p2, NULL)", intOrder, #6/1/2005#,
                  If(intOrder = 1, DBNull.Value, CObj(#6/8/2005#)))
            Query("OCE_Cust", "INSERT INTO Invoices VALUES (@p0, NULL, NULL)", intOrder)
            Query("OCE_Prod", "INSERT INTO PurchaseOrders VALUES (@p0, NULL)", intOrder)
            Query("OMB_Network", "INSERT INTO Transactions VALUES (@p0, 31, NULL), (@p0, 32, NULL)", intOrder)
        Next
        Query("OCE_Cust", "INSERT INTO CustCards VALUES (@p0)", #1/1/2099#)
        Query("OCE_Prod", "INSERT INTO Products VALUES (500), (1200)")
        Query("OMB_Network", "INSERT INTO Authorize VALUES (1000, 50, 20, 930, @p0), (10000, 0, 0, 10000, @p0)", #1/1/2099#)
    End Sub

    Function OpenForm() As frmHistory
        Dim frmTest As New frmHistory()
        frmTest.Show()
        Application.DoEvents()
        Return frmTest
    End Function

    Function Find(Of T As Control)(ByVal frmTest As Form, ByVal strName As String) As T
        Return CType(frmTest.Controls.Find(strName, True)(0), T)
    End Function

    Function Shown(ByVal frmTest As Form, ByVal strName As String) As String
        Return Find(Of TextBox)(frmTest, strName).Text
    End Function

    Function Connection(ByVal frmTest As Form, ByVal strName As String) As SqlConnection
        Return CType(GetType(frmHistory).GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmTest), SqlConnection)
    End Function

    ''' <summary>
    ''' Clicks the button. While its work runs, strDuring (a button) is clicked once it is enabled, and a
    ''' message box that opens is answered with strAnswer; its text is returned, Nothing if none opened.
    ''' </summary>
    Function Click(ByVal frmTest As Form, ByVal strButton As String, Optional ByVal strAnswer As String = "OK",
                   Optional ByVal strDuring As String = Nothing) As String
        Dim strMessage As String = Nothing
        Using tmrUser As New Timer With {.Interval = 1}
            AddHandler tmrUser.Tick,
                Sub()
                    If strDuring IsNot Nothing AndAlso Find(Of Button)(frmTest, strDuring).Enabled Then
                        Find(Of Button)(frmTest, strDuring).PerformClick()
                        strDuring = Nothing
                    End If
                    For Each frmOpen As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If frmOpen Is frmTest Then Continue For
                        tmrUser.Stop()
                        strMessage = CStr(frmOpen.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmOpen))
                        CType(frmOpen.Controls.Cast(Of Control)().First(Function(ctlButton) ctlButton.Text = strAnswer), Button).PerformClick()
                    Next
                End Sub
            tmrUser.Start()
            Find(Of Button)(frmTest, strButton).PerformClick()
        End Using
        Return strMessage
    End Function

End Module
