Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents myDataGrid As System.Windows.Forms.DataGrid
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents AlphaUpDownCol As System.Windows.Forms.DomainUpDown
    Friend WithEvents NumericUpDownRow As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents But_WrtDat As System.Windows.Forms.Button
    Friend WithEvents But_RdDat As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.myDataGrid = New System.Windows.Forms.DataGrid
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.AlphaUpDownCol = New System.Windows.Forms.DomainUpDown
        Me.NumericUpDownRow = New System.Windows.Forms.NumericUpDown
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.But_WrtDat = New System.Windows.Forms.Button
        Me.But_RdDat = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        CType(Me.myDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDownRow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.myDataGrid)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(288, 272)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(200, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 136)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Gets a file in the bin folder called Test.xls, then displays it in the datagrid"
        '
        'myDataGrid
        '
        Me.myDataGrid.DataMember = ""
        Me.myDataGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.myDataGrid.Location = New System.Drawing.Point(8, 16)
        Me.myDataGrid.Name = "myDataGrid"
        Me.myDataGrid.Size = New System.Drawing.Size(184, 240)
        Me.myDataGrid.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(200, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 56)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Gets Data From File"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.AlphaUpDownCol)
        Me.GroupBox2.Controls.Add(Me.NumericUpDownRow)
        Me.GroupBox2.Controls.Add(Me.TextBox2)
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Controls.Add(Me.But_WrtDat)
        Me.GroupBox2.Controls.Add(Me.But_RdDat)
        Me.GroupBox2.Location = New System.Drawing.Point(304, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(264, 272)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(24, 192)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(104, 24)
        Me.Button2.TabIndex = 11
        Me.Button2.Text = "Get Sheet Name"
        '
        'AlphaUpDownCol
        '
        Me.AlphaUpDownCol.Items.Add("A")
        Me.AlphaUpDownCol.Items.Add("B")
        Me.AlphaUpDownCol.Items.Add("C")
        Me.AlphaUpDownCol.Items.Add("D")
        Me.AlphaUpDownCol.Items.Add("E")
        Me.AlphaUpDownCol.Items.Add("F")
        Me.AlphaUpDownCol.Items.Add("G")
        Me.AlphaUpDownCol.Items.Add("H")
        Me.AlphaUpDownCol.Location = New System.Drawing.Point(32, 128)
        Me.AlphaUpDownCol.Name = "AlphaUpDownCol"
        Me.AlphaUpDownCol.ReadOnly = True
        Me.AlphaUpDownCol.Size = New System.Drawing.Size(56, 20)
        Me.AlphaUpDownCol.TabIndex = 6
        Me.AlphaUpDownCol.Text = "TEST"
        Me.AlphaUpDownCol.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumericUpDownRow
        '
        Me.NumericUpDownRow.Location = New System.Drawing.Point(8, 88)
        Me.NumericUpDownRow.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownRow.Name = "NumericUpDownRow"
        Me.NumericUpDownRow.TabIndex = 10
        Me.NumericUpDownRow.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(24, 56)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.TabIndex = 9
        Me.TextBox2.Text = "TextBox2"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(24, 24)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.TabIndex = 8
        Me.TextBox1.Text = "TextBox1"
        '
        'But_WrtDat
        '
        Me.But_WrtDat.Location = New System.Drawing.Point(144, 56)
        Me.But_WrtDat.Name = "But_WrtDat"
        Me.But_WrtDat.TabIndex = 7
        Me.But_WrtDat.Text = "Write"
        '
        'But_RdDat
        '
        Me.But_RdDat.Location = New System.Drawing.Point(144, 32)
        Me.But_RdDat.Name = "But_RdDat"
        Me.But_RdDat.TabIndex = 5
        Me.But_RdDat.Text = "Read"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(592, 302)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.myDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.NumericUpDownRow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
