<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtOutput = New System.Windows.Forms.TextBox()
        Me.dgvSalesPersons = New System.Windows.Forms.DataGridView()
        Me.gbBonus = New System.Windows.Forms.GroupBox()
        Me.btnDeduct = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nudBonus = New System.Windows.Forms.NumericUpDown()
        Me.lblYears = New System.Windows.Forms.Label()
        Me.btnQualified = New System.Windows.Forms.Button()
        Me.nudYears = New System.Windows.Forms.NumericUpDown()
        Me.gbSalesPersons = New System.Windows.Forms.GroupBox()
        Me.chkUseMapConnection = New System.Windows.Forms.CheckBox()
        Me.chkFormatColumns = New System.Windows.Forms.CheckBox()
        Me.btnSalesPersonsDGV = New System.Windows.Forms.Button()
        Me.btnSalesPersonsText = New System.Windows.Forms.Button()
        CType(Me.dgvSalesPersons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBonus.SuspendLayout()
        CType(Me.nudBonus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudYears, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSalesPersons.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtOutput
        '
        Me.txtOutput.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutput.Location = New System.Drawing.Point(12, 12)
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOutput.Size = New System.Drawing.Size(731, 285)
        Me.txtOutput.TabIndex = 0
        '
        'dgvSalesPersons
        '
        Me.dgvSalesPersons.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSalesPersons.Location = New System.Drawing.Point(12, 12)
        Me.dgvSalesPersons.Name = "dgvSalesPersons"
        Me.dgvSalesPersons.Size = New System.Drawing.Size(159, 175)
        Me.dgvSalesPersons.TabIndex = 2
        Me.dgvSalesPersons.Visible = False
        '
        'gbBonus
        '
        Me.gbBonus.Controls.Add(Me.btnDeduct)
        Me.gbBonus.Controls.Add(Me.btnAdd)
        Me.gbBonus.Controls.Add(Me.Label1)
        Me.gbBonus.Controls.Add(Me.nudBonus)
        Me.gbBonus.Controls.Add(Me.lblYears)
        Me.gbBonus.Controls.Add(Me.btnQualified)
        Me.gbBonus.Controls.Add(Me.nudYears)
        Me.gbBonus.Location = New System.Drawing.Point(301, 304)
        Me.gbBonus.Name = "gbBonus"
        Me.gbBonus.Size = New System.Drawing.Size(234, 64)
        Me.gbBonus.TabIndex = 12
        Me.gbBonus.TabStop = False
        Me.gbBonus.Text = "SalesPerson Bonus Adjustment"
        '
        'btnDeduct
        '
        Me.btnDeduct.Location = New System.Drawing.Point(178, 39)
        Me.btnDeduct.Name = "btnDeduct"
        Me.btnDeduct.Size = New System.Drawing.Size(51, 21)
        Me.btnDeduct.TabIndex = 18
        Me.btnDeduct.TabStop = False
        Me.btnDeduct.Tag = ""
        Me.btnDeduct.Text = "Deduct"
        Me.btnDeduct.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(135, 39)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(37, 21)
        Me.btnAdd.TabIndex = 17
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(132, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Bonus:"
        '
        'nudBonus
        '
        Me.nudBonus.Increment = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudBonus.Location = New System.Drawing.Point(174, 16)
        Me.nudBonus.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nudBonus.Name = "nudBonus"
        Me.nudBonus.Size = New System.Drawing.Size(53, 20)
        Me.nudBonus.TabIndex = 15
        Me.nudBonus.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'lblYears
        '
        Me.lblYears.AutoSize = True
        Me.lblYears.Location = New System.Drawing.Point(6, 18)
        Me.lblYears.Name = "lblYears"
        Me.lblYears.Size = New System.Drawing.Size(70, 13)
        Me.lblYears.TabIndex = 14
        Me.lblYears.Text = "Years at AW:"
        '
        'btnQualified
        '
        Me.btnQualified.Location = New System.Drawing.Point(9, 39)
        Me.btnQualified.Name = "btnQualified"
        Me.btnQualified.Size = New System.Drawing.Size(103, 21)
        Me.btnQualified.TabIndex = 13
        Me.btnQualified.Text = "Show Qualifed"
        Me.btnQualified.UseVisualStyleBackColor = True
        '
        'nudYears
        '
        Me.nudYears.Location = New System.Drawing.Point(79, 16)
        Me.nudYears.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudYears.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudYears.Name = "nudYears"
        Me.nudYears.Size = New System.Drawing.Size(33, 20)
        Me.nudYears.TabIndex = 12
        Me.nudYears.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'gbSalesPersons
        '
        Me.gbSalesPersons.Controls.Add(Me.chkUseMapConnection)
        Me.gbSalesPersons.Controls.Add(Me.chkFormatColumns)
        Me.gbSalesPersons.Controls.Add(Me.btnSalesPersonsDGV)
        Me.gbSalesPersons.Controls.Add(Me.btnSalesPersonsText)
        Me.gbSalesPersons.Location = New System.Drawing.Point(12, 304)
        Me.gbSalesPersons.Name = "gbSalesPersons"
        Me.gbSalesPersons.Size = New System.Drawing.Size(263, 64)
        Me.gbSalesPersons.TabIndex = 13
        Me.gbSalesPersons.TabStop = False
        Me.gbSalesPersons.Text = "Display All SalesPersons"
        '
        'chkUseMapConnection
        '
        Me.chkUseMapConnection.AutoSize = True
        Me.chkUseMapConnection.Location = New System.Drawing.Point(7, 16)
        Me.chkUseMapConnection.Name = "chkUseMapConnection"
        Me.chkUseMapConnection.Size = New System.Drawing.Size(126, 17)
        Me.chkUseMapConnection.TabIndex = 8
        Me.chkUseMapConnection.Text = "Use Map Connection"
        Me.chkUseMapConnection.UseVisualStyleBackColor = True
        '
        'chkFormatColumns
        '
        Me.chkFormatColumns.AutoSize = True
        Me.chkFormatColumns.Checked = True
        Me.chkFormatColumns.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFormatColumns.Location = New System.Drawing.Point(149, 16)
        Me.chkFormatColumns.Name = "chkFormatColumns"
        Me.chkFormatColumns.Size = New System.Drawing.Size(101, 17)
        Me.chkFormatColumns.TabIndex = 7
        Me.chkFormatColumns.Text = "Format Columns"
        Me.chkFormatColumns.UseVisualStyleBackColor = True
        '
        'btnSalesPersonsDGV
        '
        Me.btnSalesPersonsDGV.Location = New System.Drawing.Point(143, 39)
        Me.btnSalesPersonsDGV.Name = "btnSalesPersonsDGV"
        Me.btnSalesPersonsDGV.Size = New System.Drawing.Size(113, 21)
        Me.btnSalesPersonsDGV.TabIndex = 6
        Me.btnSalesPersonsDGV.Text = "SalesPersons (DGV)"
        Me.btnSalesPersonsDGV.UseVisualStyleBackColor = True
        '
        'btnSalesPersonsText
        '
        Me.btnSalesPersonsText.Location = New System.Drawing.Point(7, 39)
        Me.btnSalesPersonsText.Name = "btnSalesPersonsText"
        Me.btnSalesPersonsText.Size = New System.Drawing.Size(113, 21)
        Me.btnSalesPersonsText.TabIndex = 5
        Me.btnSalesPersonsText.Text = "SalesPersons (Text)"
        Me.btnSalesPersonsText.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(755, 375)
        Me.Controls.Add(Me.gbSalesPersons)
        Me.Controls.Add(Me.gbBonus)
        Me.Controls.Add(Me.dgvSalesPersons)
        Me.Controls.Add(Me.txtOutput)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ADO.NET vNext Entity Data Model - AdventureWorks Demonstration Form"
        CType(Me.dgvSalesPersons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBonus.ResumeLayout(False)
        Me.gbBonus.PerformLayout()
        CType(Me.nudBonus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudYears, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSalesPersons.ResumeLayout(False)
        Me.gbSalesPersons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents dgvSalesPersons As System.Windows.Forms.DataGridView
    Friend WithEvents gbBonus As System.Windows.Forms.GroupBox
    Friend WithEvents btnDeduct As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nudBonus As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblYears As System.Windows.Forms.Label
    Friend WithEvents btnQualified As System.Windows.Forms.Button
    Friend WithEvents nudYears As System.Windows.Forms.NumericUpDown
    Friend WithEvents gbSalesPersons As System.Windows.Forms.GroupBox
    Friend WithEvents chkFormatColumns As System.Windows.Forms.CheckBox
    Friend WithEvents btnSalesPersonsDGV As System.Windows.Forms.Button
    Friend WithEvents btnSalesPersonsText As System.Windows.Forms.Button
    Friend WithEvents chkUseMapConnection As System.Windows.Forms.CheckBox

End Class
