Partial Class frmHistory
    Inherits System.Windows.Forms.Form

    ' Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.updQuarters = New System.Windows.Forms.NumericUpDown()
        Me.updOPDStart = New System.Windows.Forms.NumericUpDown()
        Me.lblBack1 = New System.Windows.Forms.Label()
        Me.lblBack2 = New System.Windows.Forms.Label()
        Me.lblOPD1 = New System.Windows.Forms.Label()
        Me.lblOPD2 = New System.Windows.Forms.Label()
        Me.lblOPDIncr2 = New System.Windows.Forms.Label()
        Me.lblOPDIncr1 = New System.Windows.Forms.Label()
        Me.updOPDIncr = New System.Windows.Forms.NumericUpDown()
        Me.cmdCommitDates = New System.Windows.Forms.Button()
        Me.txtStartDate = New System.Windows.Forms.TextBox()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.txtEndDate = New System.Windows.Forms.TextBox()
        Me.cmdConnect = New System.Windows.Forms.Button()
        Me.lblOrders1 = New System.Windows.Forms.Label()
        Me.txtOrders = New System.Windows.Forms.TextBox()
        Me.lblOrders2 = New System.Windows.Forms.Label()
        Me.pgbBulk = New System.Windows.Forms.ProgressBar()
        Me.cmdCreditIncr = New System.Windows.Forms.Button()
        Me.cmdCreditDecr = New System.Windows.Forms.Button()
        Me.lblCreditMin = New System.Windows.Forms.Label()
        Me.lblCreditMax = New System.Windows.Forms.Label()
        Me.txtCreditMin = New System.Windows.Forms.TextBox()
        Me.txtCreditMax = New System.Windows.Forms.TextBox()
        Me.txtOPD = New System.Windows.Forms.TextBox()
        Me.lblEndOPD = New System.Windows.Forms.Label()
        Me.fraBackdate = New System.Windows.Forms.GroupBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtInvMax = New System.Windows.Forms.TextBox()
        Me.txtInvMin = New System.Windows.Forms.TextBox()
        Me.cmdInvDecr = New System.Windows.Forms.Button()
        Me.cmdInvIncr = New System.Windows.Forms.Button()
        Me.cmdHalt = New System.Windows.Forms.Button()
        Me.fraCreditAndInventory = New System.Windows.Forms.GroupBox()
        Me.lblInvMin = New System.Windows.Forms.Label()
        Me.lblInvMax = New System.Windows.Forms.Label()
        CType(Me.updQuarters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updOPDStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updOPDIncr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraBackdate.SuspendLayout()
        Me.fraCreditAndInventory.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdTest
        '
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Enabled = False
        Me.cmdTest.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTest.Location = New System.Drawing.Point(248, 77)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(72, 24)
        Me.cmdTest.TabIndex = 5
        Me.cmdTest.Text = "Test"
        Me.ToolTip1.SetToolTip(Me.cmdTest, "Runs a test to determine the last order date and the number of orders on the last" & _
        " day")
        '
        'updQuarters
        '
        Me.updQuarters.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.updQuarters.Location = New System.Drawing.Point(128, 80)
        Me.updQuarters.Maximum = New System.Decimal(New Integer() {12, 0, 0, 0})
        Me.updQuarters.Name = "updQuarters"
        Me.updQuarters.Size = New System.Drawing.Size(40, 20)
        Me.updQuarters.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.updQuarters, "Sets set the earliers order date")
        Me.updQuarters.Value = New System.Decimal(New Integer() {4, 0, 0, 0})
        '
        'updOPDStart
        '
        Me.updOPDStart.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.updOPDStart.Location = New System.Drawing.Point(128, 112)
        Me.updOPDStart.Name = "updOPDStart"
        Me.updOPDStart.Size = New System.Drawing.Size(40, 20)
        Me.updOPDStart.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.updOPDStart, "Sets the initial number of orders per day")
        Me.updOPDStart.Value = New System.Decimal(New Integer() {2, 0, 0, 0})
        '
        'lblBack1
        '
        Me.lblBack1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBack1.Location = New System.Drawing.Point(56, 81)
        Me.lblBack1.Name = "lblBack1"
        Me.lblBack1.Size = New System.Drawing.Size(64, 16)
        Me.lblBack1.TabIndex = 0
        Me.lblBack1.Text = "Start Back:"
        '
        'lblBack2
        '
        Me.lblBack2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBack2.Location = New System.Drawing.Point(176, 82)
        Me.lblBack2.Name = "lblBack2"
        Me.lblBack2.Size = New System.Drawing.Size(56, 16)
        Me.lblBack2.TabIndex = 4
        Me.lblBack2.Text = "Quarters"
        '
        'lblOPD1
        '
        Me.lblOPD1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOPD1.Location = New System.Drawing.Point(56, 113)
        Me.lblOPD1.Name = "lblOPD1"
        Me.lblOPD1.Size = New System.Drawing.Size(72, 16)
        Me.lblOPD1.TabIndex = 5
        Me.lblOPD1.Text = "Orders/Day:"
        '
        'lblOPD2
        '
        Me.lblOPD2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOPD2.Location = New System.Drawing.Point(176, 114)
        Me.lblOPD2.Name = "lblOPD2"
        Me.lblOPD2.Size = New System.Drawing.Size(56, 16)
        Me.lblOPD2.TabIndex = 6
        Me.lblOPD2.Text = "Starting"
        '
        'lblOPDIncr2
        '
        Me.lblOPDIncr2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOPDIncr2.Location = New System.Drawing.Point(176, 146)
        Me.lblOPDIncr2.Name = "lblOPDIncr2"
        Me.lblOPDIncr2.Size = New System.Drawing.Size(56, 16)
        Me.lblOPDIncr2.TabIndex = 9
        Me.lblOPDIncr2.Text = "Increment"
        '
        'lblOPDIncr1
        '
        Me.lblOPDIncr1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOPDIncr1.Location = New System.Drawing.Point(56, 145)
        Me.lblOPDIncr1.Name = "lblOPDIncr1"
        Me.lblOPDIncr1.Size = New System.Drawing.Size(72, 16)
        Me.lblOPDIncr1.TabIndex = 8
        Me.lblOPDIncr1.Text = "Orders/Day:"
        '
        'updOPDIncr
        '
        Me.updOPDIncr.DecimalPlaces = 1
        Me.updOPDIncr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.updOPDIncr.Increment = New System.Decimal(New Integer() {1, 0, 0, 65536})
        Me.updOPDIncr.Location = New System.Drawing.Point(128, 144)
        Me.updOPDIncr.Maximum = New System.Decimal(New Integer() {5, 0, 0, 0})
        Me.updOPDIncr.Name = "updOPDIncr"
        Me.updOPDIncr.Size = New System.Drawing.Size(40, 20)
        Me.updOPDIncr.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.updOPDIncr, "Sets the number of orders to add per day")
        Me.updOPDIncr.Value = New System.Decimal(New Integer() {2, 0, 0, 65536})
        '
        'cmdCommitDates
        '
        Me.cmdCommitDates.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCommitDates.Enabled = False
        Me.cmdCommitDates.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCommitDates.Location = New System.Drawing.Point(248, 109)
        Me.cmdCommitDates.Name = "cmdCommitDates"
        Me.cmdCommitDates.Size = New System.Drawing.Size(72, 24)
        Me.cmdCommitDates.TabIndex = 6
        Me.cmdCommitDates.Text = "Commit"
        '
        'txtStartDate
        '
        Me.txtStartDate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartDate.Location = New System.Drawing.Point(408, 80)
        Me.txtStartDate.Name = "txtStartDate"
        Me.txtStartDate.Size = New System.Drawing.Size(80, 20)
        Me.txtStartDate.TabIndex = 4
        Me.txtStartDate.Text = ""
        Me.txtStartDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtStartDate, "Adjust the start date, if necessary")
        '
        'lblStartDate
        '
        Me.lblStartDate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartDate.Location = New System.Drawing.Point(345, 83)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(64, 16)
        Me.lblStartDate.TabIndex = 12
        Me.lblStartDate.Text = "Start Date:"
        '
        'lblEndDate
        '
        Me.lblEndDate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndDate.Location = New System.Drawing.Point(345, 115)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(64, 16)
        Me.lblEndDate.TabIndex = 14
        Me.lblEndDate.Text = "End Date:"
        '
        'txtEndDate
        '
        Me.txtEndDate.BackColor = System.Drawing.Color.Silver
        Me.txtEndDate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEndDate.Location = New System.Drawing.Point(408, 112)
        Me.txtEndDate.Name = "txtEndDate"
        Me.txtEndDate.ReadOnly = True
        Me.txtEndDate.Size = New System.Drawing.Size(80, 20)
        Me.txtEndDate.TabIndex = 13
        Me.txtEndDate.TabStop = False
        Me.txtEndDate.Text = ""
        Me.txtEndDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtEndDate, "Reports the last order date (read-only)")
        '
        'cmdConnect
        '
        Me.cmdConnect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdConnect.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConnect.Location = New System.Drawing.Point(48, 14)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(88, 24)
        Me.cmdConnect.TabIndex = 1
        Me.cmdConnect.Text = "Connect"
        Me.ToolTip1.SetToolTip(Me.cmdConnect, "Click to connect to the OCE_Cust, OCE_Prod, and OMB_Network databases")
        '
        'lblOrders1
        '
        Me.lblOrders1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrders1.Location = New System.Drawing.Point(157, 19)
        Me.lblOrders1.Name = "lblOrders1"
        Me.lblOrders1.Size = New System.Drawing.Size(56, 16)
        Me.lblOrders1.TabIndex = 0
        Me.lblOrders1.Text = "You have"
        '
        'txtOrders
        '
        Me.txtOrders.BackColor = System.Drawing.Color.Silver
        Me.txtOrders.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOrders.Location = New System.Drawing.Point(217, 16)
        Me.txtOrders.Name = "txtOrders"
        Me.txtOrders.ReadOnly = True
        Me.txtOrders.Size = New System.Drawing.Size(56, 20)
        Me.txtOrders.TabIndex = 16
        Me.txtOrders.TabStop = False
        Me.txtOrders.Text = ""
        Me.txtOrders.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtOrders, "Displays the number of records in the Orders database")
        '
        'lblOrders2
        '
        Me.lblOrders2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrders2.Location = New System.Drawing.Point(278, 19)
        Me.lblOrders2.Name = "lblOrders2"
        Me.lblOrders2.Size = New System.Drawing.Size(136, 16)
        Me.lblOrders2.TabIndex = 18
        Me.lblOrders2.Text = "orders to be processed"
        '
        'pgbBulk
        '
        Me.pgbBulk.Location = New System.Drawing.Point(8, 120)
        Me.pgbBulk.Name = "pgbBulk"
        Me.pgbBulk.Size = New System.Drawing.Size(432, 16)
        Me.pgbBulk.TabIndex = 19
        '
        'cmdCreditIncr
        '
        Me.cmdCreditIncr.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCreditIncr.Enabled = False
        Me.cmdCreditIncr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCreditIncr.Location = New System.Drawing.Point(59, 228)
        Me.cmdCreditIncr.Name = "cmdCreditIncr"
        Me.cmdCreditIncr.Size = New System.Drawing.Size(184, 24)
        Me.cmdCreditIncr.TabIndex = 7
        Me.cmdCreditIncr.Text = "Increase Credit Limit by $1,000"
        Me.ToolTip1.SetToolTip(Me.cmdCreditIncr, "Increases credit limits to minimize ""insufficient availability"" orders")
        '
        'cmdCreditDecr
        '
        Me.cmdCreditDecr.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCreditDecr.Enabled = False
        Me.cmdCreditDecr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCreditDecr.Location = New System.Drawing.Point(59, 284)
        Me.cmdCreditDecr.Name = "cmdCreditDecr"
        Me.cmdCreditDecr.Size = New System.Drawing.Size(184, 24)
        Me.cmdCreditDecr.TabIndex = 8
        Me.cmdCreditDecr.Text = "Decrease Credit Limit by $1,000"
        Me.ToolTip1.SetToolTip(Me.cmdCreditDecr, "Restores credit limits to original values ($1,000 min., $10,000 max.)")
        '
        'lblCreditMin
        '
        Me.lblCreditMin.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreditMin.Location = New System.Drawing.Point(59, 261)
        Me.lblCreditMin.Name = "lblCreditMin"
        Me.lblCreditMin.Size = New System.Drawing.Size(26, 16)
        Me.lblCreditMin.TabIndex = 22
        Me.lblCreditMin.Text = "Min:"
        '
        'lblCreditMax
        '
        Me.lblCreditMax.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreditMax.Location = New System.Drawing.Point(155, 261)
        Me.lblCreditMax.Name = "lblCreditMax"
        Me.lblCreditMax.Size = New System.Drawing.Size(30, 16)
        Me.lblCreditMax.TabIndex = 23
        Me.lblCreditMax.Text = "Max:"
        '
        'txtCreditMin
        '
        Me.txtCreditMin.BackColor = System.Drawing.Color.Silver
        Me.txtCreditMin.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCreditMin.Location = New System.Drawing.Point(91, 258)
        Me.txtCreditMin.Name = "txtCreditMin"
        Me.txtCreditMin.ReadOnly = True
        Me.txtCreditMin.Size = New System.Drawing.Size(56, 20)
        Me.txtCreditMin.TabIndex = 24
        Me.txtCreditMin.Text = ""
        Me.txtCreditMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtCreditMin, "Minimum credit available")
        '
        'txtCreditMax
        '
        Me.txtCreditMax.BackColor = System.Drawing.Color.Silver
        Me.txtCreditMax.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCreditMax.Location = New System.Drawing.Point(187, 258)
        Me.txtCreditMax.Name = "txtCreditMax"
        Me.txtCreditMax.ReadOnly = True
        Me.txtCreditMax.Size = New System.Drawing.Size(56, 20)
        Me.txtCreditMax.TabIndex = 25
        Me.txtCreditMax.Text = ""
        Me.txtCreditMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtCreditMax, "Maximum credit available")
        '
        'txtOPD
        '
        Me.txtOPD.BackColor = System.Drawing.Color.Silver
        Me.txtOPD.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOPD.Location = New System.Drawing.Point(427, 144)
        Me.txtOPD.Name = "txtOPD"
        Me.txtOPD.ReadOnly = True
        Me.txtOPD.Size = New System.Drawing.Size(61, 20)
        Me.txtOPD.TabIndex = 26
        Me.txtOPD.TabStop = False
        Me.txtOPD.Text = ""
        Me.txtOPD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtOPD, "Reports the number of orders on the last order day (read-only)")
        '
        'lblEndOPD
        '
        Me.lblEndOPD.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndOPD.Location = New System.Drawing.Point(345, 147)
        Me.lblEndOPD.Name = "lblEndOPD"
        Me.lblEndOPD.Size = New System.Drawing.Size(80, 16)
        Me.lblEndOPD.TabIndex = 27
        Me.lblEndOPD.Text = "Orders/Day:"
        '
        'fraBackdate
        '
        Me.fraBackdate.Controls.AddRange(New System.Windows.Forms.Control() {Me.pgbBulk})
        Me.fraBackdate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBackdate.Location = New System.Drawing.Point(48, 56)
        Me.fraBackdate.Name = "fraBackdate"
        Me.fraBackdate.Size = New System.Drawing.Size(456, 144)
        Me.fraBackdate.TabIndex = 28
        Me.fraBackdate.TabStop = False
        Me.fraBackdate.Text = "Backdate Current OCE Orders "
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(430, 16)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(70, 24)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.TabStop = False
        Me.cmdClose.Text = "Close"
        '
        'txtInvMax
        '
        Me.txtInvMax.BackColor = System.Drawing.Color.Silver
        Me.txtInvMax.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInvMax.Location = New System.Drawing.Point(384, 51)
        Me.txtInvMax.Name = "txtInvMax"
        Me.txtInvMax.ReadOnly = True
        Me.txtInvMax.Size = New System.Drawing.Size(56, 20)
        Me.txtInvMax.TabIndex = 36
        Me.txtInvMax.TabStop = False
        Me.txtInvMax.Text = ""
        Me.txtInvMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtInvMax, "Maximum credit available")
        '
        'txtInvMin
        '
        Me.txtInvMin.BackColor = System.Drawing.Color.Silver
        Me.txtInvMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInvMin.Location = New System.Drawing.Point(289, 50)
        Me.txtInvMin.Name = "txtInvMin"
        Me.txtInvMin.ReadOnly = True
        Me.txtInvMin.Size = New System.Drawing.Size(56, 20)
        Me.txtInvMin.TabIndex = 35
        Me.txtInvMin.TabStop = False
        Me.txtInvMin.Text = ""
        Me.txtInvMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtInvMin, "Minimum credit available")
        '
        'cmdInvDecr
        '
        Me.cmdInvDecr.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInvDecr.Enabled = False
        Me.cmdInvDecr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInvDecr.Location = New System.Drawing.Point(256, 76)
        Me.cmdInvDecr.Name = "cmdInvDecr"
        Me.cmdInvDecr.Size = New System.Drawing.Size(184, 24)
        Me.cmdInvDecr.TabIndex = 10
        Me.cmdInvDecr.Text = "Decrease Inventory by 100 Units"
        Me.ToolTip1.SetToolTip(Me.cmdInvDecr, "Restores credit limits to original values ($1,000 min., $10,000 max.)")
        '
        'cmdInvIncr
        '
        Me.cmdInvIncr.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInvIncr.Enabled = False
        Me.cmdInvIncr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInvIncr.Location = New System.Drawing.Point(256, 20)
        Me.cmdInvIncr.Name = "cmdInvIncr"
        Me.cmdInvIncr.Size = New System.Drawing.Size(184, 24)
        Me.cmdInvIncr.TabIndex = 9
        Me.cmdInvIncr.Text = "Increase Inventory by 100 Units"
        Me.ToolTip1.SetToolTip(Me.cmdInvIncr, "Increases credit limits to minimize ""insufficient availability"" orders")
        '
        'cmdHalt
        '
        Me.cmdHalt.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHalt.Enabled = False
        Me.cmdHalt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHalt.Location = New System.Drawing.Point(248, 141)
        Me.cmdHalt.Name = "cmdHalt"
        Me.cmdHalt.Size = New System.Drawing.Size(72, 24)
        Me.cmdHalt.TabIndex = 31
        Me.cmdHalt.Text = "Halt"
        Me.ToolTip1.SetToolTip(Me.cmdHalt, "Click to stop bulk updating of order dates")
        '
        'fraCreditAndInventory
        '
        Me.fraCreditAndInventory.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdInvIncr, Me.cmdInvDecr, Me.lblInvMin, Me.lblInvMax, Me.txtInvMin, Me.txtInvMax})
        Me.fraCreditAndInventory.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCreditAndInventory.Location = New System.Drawing.Point(48, 208)
        Me.fraCreditAndInventory.Name = "fraCreditAndInventory"
        Me.fraCreditAndInventory.Size = New System.Drawing.Size(456, 112)
        Me.fraCreditAndInventory.TabIndex = 30
        Me.fraCreditAndInventory.TabStop = False
        Me.fraCreditAndInventory.Text = "Change Credit Availability and Local Inventory Levels to Reduce Rejected Orders"
        '
        'lblInvMin
        '
        Me.lblInvMin.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvMin.Location = New System.Drawing.Point(256, 54)
        Me.lblInvMin.Name = "lblInvMin"
        Me.lblInvMin.Size = New System.Drawing.Size(26, 16)
        Me.lblInvMin.TabIndex = 33
        Me.lblInvMin.Text = "Min:"
        '
        'lblInvMax
        '
        Me.lblInvMax.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvMax.Location = New System.Drawing.Point(352, 54)
        Me.lblInvMax.Name = "lblInvMax"
        Me.lblInvMax.Size = New System.Drawing.Size(30, 16)
        Me.lblInvMax.TabIndex = 34
        Me.lblInvMax.Text = "Max:"
        '
        'frmHistory
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ClientSize = New System.Drawing.Size(552, 333)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdHalt, Me.cmdClose, Me.lblEndOPD, Me.txtOPD, Me.txtCreditMax, Me.txtCreditMin, Me.lblCreditMax, Me.lblCreditMin, Me.cmdCreditDecr, Me.cmdCreditIncr, Me.lblOrders2, Me.lblOrders1, Me.txtOrders, Me.cmdConnect, Me.lblEndDate, Me.txtEndDate, Me.lblStartDate, Me.txtStartDate, Me.cmdCommitDates, Me.lblOPDIncr2, Me.lblOPDIncr1, Me.updOPDIncr, Me.lblOPD2, Me.lblOPD1, Me.lblBack2, Me.lblBack1, Me.updOPDStart, Me.updQuarters, Me.cmdTest, Me.fraBackdate, Me.fraCreditAndInventory})
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHistory"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create Historical Order Data by Backdating MiraLix Consumer Electronics Orders"
        CType(Me.updQuarters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updOPDStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updOPDIncr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraBackdate.ResumeLayout(False)
        Me.fraCreditAndInventory.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents txtStartDate As System.Windows.Forms.TextBox
    Friend WithEvents txtOrders As System.Windows.Forms.TextBox
    Friend WithEvents lblOrders2 As System.Windows.Forms.Label
    Friend WithEvents cmdConnect As System.Windows.Forms.Button
    Friend WithEvents updQuarters As System.Windows.Forms.NumericUpDown
    Friend WithEvents updOPDStart As System.Windows.Forms.NumericUpDown
    Friend WithEvents updOPDIncr As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtEndDate As System.Windows.Forms.TextBox
    Friend WithEvents cmdHalt As System.Windows.Forms.Button
    Friend WithEvents pgbBulk As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdTest As System.Windows.Forms.Button
    Friend WithEvents cmdCreditIncr As System.Windows.Forms.Button
    Friend WithEvents cmdInvIncr As System.Windows.Forms.Button
    Friend WithEvents cmdCreditDecr As System.Windows.Forms.Button
    Friend WithEvents txtCreditMin As System.Windows.Forms.TextBox
    Friend WithEvents txtCreditMax As System.Windows.Forms.TextBox
    Friend WithEvents cmdInvDecr As System.Windows.Forms.Button
    Friend WithEvents cmdCommitDates As System.Windows.Forms.Button
    Friend WithEvents txtOPD As System.Windows.Forms.TextBox
    Friend WithEvents fraBackdate As System.Windows.Forms.GroupBox
    Friend WithEvents lblOrders1 As System.Windows.Forms.Label
    Friend WithEvents lblInvMin As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblBack1 As System.Windows.Forms.Label
    Friend WithEvents lblBack2 As System.Windows.Forms.Label
    Friend WithEvents lblInvMax As System.Windows.Forms.Label
    Friend WithEvents lblOPD1 As System.Windows.Forms.Label
    Friend WithEvents lblOPD2 As System.Windows.Forms.Label
    Friend WithEvents lblOPDIncr2 As System.Windows.Forms.Label
    Friend WithEvents txtInvMin As System.Windows.Forms.TextBox
    Friend WithEvents lblOPDIncr1 As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents lblCreditMin As System.Windows.Forms.Label
    Friend WithEvents lblCreditMax As System.Windows.Forms.Label
    Friend WithEvents txtInvMax As System.Windows.Forms.TextBox
    Friend WithEvents lblEndOPD As System.Windows.Forms.Label
    Friend WithEvents fraCreditAndInventory As System.Windows.Forms.GroupBox

End Class
