<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucDateDimensionBuilder
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker
        Me.lblYears = New System.Windows.Forms.Label
        Me.nudYears = New System.Windows.Forms.NumericUpDown
        Me.chkDropAndRecreate = New System.Windows.Forms.CheckBox
        Me.btnGenerate = New System.Windows.Forms.Button
        CType(Me.nudYears, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.Location = New System.Drawing.Point(8, 12)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Text = "First day of the financial year"
        '
        'dtpStartDate
        '
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpStartDate.Location = New System.Drawing.Point(200, 8)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(120, 20)
        Me.dtpStartDate.TabIndex = 0
        Me.dtpStartDate.Value = New Date(Date.Today.Year, 1, 1)
        '
        'lblYears
        '
        Me.lblYears.AutoSize = True
        Me.lblYears.Location = New System.Drawing.Point(8, 42)
        Me.lblYears.Name = "lblYears"
        Me.lblYears.Text = "Number of years"
        '
        'nudYears
        '
        Me.nudYears.Location = New System.Drawing.Point(200, 38)
        Me.nudYears.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nudYears.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudYears.Name = "nudYears"
        Me.nudYears.Size = New System.Drawing.Size(60, 20)
        Me.nudYears.TabIndex = 1
        Me.nudYears.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkDropAndRecreate
        '
        Me.chkDropAndRecreate.AutoSize = True
        Me.chkDropAndRecreate.Location = New System.Drawing.Point(11, 70)
        Me.chkDropAndRecreate.Name = "chkDropAndRecreate"
        Me.chkDropAndRecreate.TabIndex = 2
        Me.chkDropAndRecreate.Text = "Drop and recreate the table first"
        '
        'btnGenerate
        '
        Me.btnGenerate.Location = New System.Drawing.Point(11, 100)
        Me.btnGenerate.Name = "btnGenerate"
        Me.btnGenerate.Size = New System.Drawing.Size(100, 23)
        Me.btnGenerate.TabIndex = 3
        Me.btnGenerate.Text = "&Generate"
        '
        'ucDateDimensionBuilder
        '
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.dtpStartDate)
        Me.Controls.Add(Me.lblYears)
        Me.Controls.Add(Me.nudYears)
        Me.Controls.Add(Me.chkDropAndRecreate)
        Me.Controls.Add(Me.btnGenerate)
        Me.Name = "ucDateDimensionBuilder"
        Me.Size = New System.Drawing.Size(480, 140)
        CType(Me.nudYears, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblYears As System.Windows.Forms.Label
    Friend WithEvents nudYears As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkDropAndRecreate As System.Windows.Forms.CheckBox
    Friend WithEvents btnGenerate As System.Windows.Forms.Button

End Class
