<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RaiseCapitalForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Title1 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim Title2 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Me.BondRadioButton = New System.Windows.Forms.RadioButton()
        Me.StockRadioButton = New System.Windows.Forms.RadioButton()
        Me.BondLabel1 = New System.Windows.Forms.Label()
        Me.Bondlabel2 = New System.Windows.Forms.Label()
        Me.BondLabel3 = New System.Windows.Forms.Label()
        Me.Bondlabel4 = New System.Windows.Forms.Label()
        Me.RaiseCapitalTextBox = New System.Windows.Forms.TextBox()
        Me.BondNumericUpDownQty = New System.Windows.Forms.NumericUpDown()
        Me.Bondlabel5 = New System.Windows.Forms.Label()
        Me.StockLabel1 = New System.Windows.Forms.Label()
        Me.Stocklabel2 = New System.Windows.Forms.Label()
        Me.stocklabel3 = New System.Windows.Forms.Label()
        Me.stocklabel4 = New System.Windows.Forms.Label()
        Me.StockNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.CapitalStructureChart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.BondNumericUpdownDuration = New System.Windows.Forms.NumericUpDown()
        Me.Bondlabel6 = New System.Windows.Forms.Label()
        Me.RaiseCapitalButton = New System.Windows.Forms.Button()
        Me.StockSharesoutLabel = New System.Windows.Forms.Label()
        Me.Stocklabel6 = New System.Windows.Forms.Label()
        CType(Me.BondNumericUpDownQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StockNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CapitalStructureChart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BondNumericUpdownDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BondRadioButton
        '
        Me.BondRadioButton.AutoSize = True
        Me.BondRadioButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BondRadioButton.Location = New System.Drawing.Point(27, 22)
        Me.BondRadioButton.Name = "BondRadioButton"
        Me.BondRadioButton.Size = New System.Drawing.Size(108, 24)
        Me.BondRadioButton.TabIndex = 0
        Me.BondRadioButton.TabStop = True
        Me.BondRadioButton.Text = "Bond Issue"
        Me.BondRadioButton.UseVisualStyleBackColor = True
        '
        'StockRadioButton
        '
        Me.StockRadioButton.AutoSize = True
        Me.StockRadioButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StockRadioButton.Location = New System.Drawing.Point(159, 22)
        Me.StockRadioButton.Name = "StockRadioButton"
        Me.StockRadioButton.Size = New System.Drawing.Size(129, 24)
        Me.StockRadioButton.TabIndex = 1
        Me.StockRadioButton.TabStop = True
        Me.StockRadioButton.Text = "Stock Offering"
        Me.StockRadioButton.UseVisualStyleBackColor = True
        '
        'BondLabel1
        '
        Me.BondLabel1.AutoSize = True
        Me.BondLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BondLabel1.Location = New System.Drawing.Point(23, 58)
        Me.BondLabel1.Name = "BondLabel1"
        Me.BondLabel1.Size = New System.Drawing.Size(193, 20)
        Me.BondLabel1.TabIndex = 2
        Me.BondLabel1.Text = "Quantity of bonds to issue"
        '
        'Bondlabel2
        '
        Me.Bondlabel2.AutoSize = True
        Me.Bondlabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bondlabel2.Location = New System.Drawing.Point(23, 124)
        Me.Bondlabel2.Name = "Bondlabel2"
        Me.Bondlabel2.Size = New System.Drawing.Size(166, 20)
        Me.Bondlabel2.TabIndex = 3
        Me.Bondlabel2.Text = "Face value of $10,000"
        '
        'BondLabel3
        '
        Me.BondLabel3.AutoSize = True
        Me.BondLabel3.Location = New System.Drawing.Point(29, 131)
        Me.BondLabel3.Name = "BondLabel3"
        Me.BondLabel3.Size = New System.Drawing.Size(0, 13)
        Me.BondLabel3.TabIndex = 4
        '
        'Bondlabel4
        '
        Me.Bondlabel4.AutoSize = True
        Me.Bondlabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bondlabel4.Location = New System.Drawing.Point(23, 158)
        Me.Bondlabel4.Name = "Bondlabel4"
        Me.Bondlabel4.Size = New System.Drawing.Size(115, 20)
        Me.Bondlabel4.TabIndex = 5
        Me.Bondlabel4.Text = "Coupon rate of"
        '
        'RaiseCapitalTextBox
        '
        Me.RaiseCapitalTextBox.Enabled = False
        Me.RaiseCapitalTextBox.Location = New System.Drawing.Point(12, 305)
        Me.RaiseCapitalTextBox.Multiline = True
        Me.RaiseCapitalTextBox.Name = "RaiseCapitalTextBox"
        Me.RaiseCapitalTextBox.Size = New System.Drawing.Size(766, 204)
        Me.RaiseCapitalTextBox.TabIndex = 6
        '
        'BondNumericUpDownQty
        '
        Me.BondNumericUpDownQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BondNumericUpDownQty.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.BondNumericUpDownQty.Location = New System.Drawing.Point(222, 56)
        Me.BondNumericUpDownQty.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.BondNumericUpDownQty.Name = "BondNumericUpDownQty"
        Me.BondNumericUpDownQty.Size = New System.Drawing.Size(120, 26)
        Me.BondNumericUpDownQty.TabIndex = 7
        '
        'Bondlabel5
        '
        Me.Bondlabel5.AutoSize = True
        Me.Bondlabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bondlabel5.Location = New System.Drawing.Point(23, 193)
        Me.Bondlabel5.Name = "Bondlabel5"
        Me.Bondlabel5.Size = New System.Drawing.Size(203, 20)
        Me.Bondlabel5.TabIndex = 9
        Me.Bondlabel5.Text = "Total cash inflow from issue"
        '
        'StockLabel1
        '
        Me.StockLabel1.AutoSize = True
        Me.StockLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StockLabel1.Location = New System.Drawing.Point(23, 58)
        Me.StockLabel1.Name = "StockLabel1"
        Me.StockLabel1.Size = New System.Drawing.Size(193, 20)
        Me.StockLabel1.TabIndex = 10
        Me.StockLabel1.Text = "Quantity of shares offered"
        '
        'Stocklabel2
        '
        Me.Stocklabel2.AutoSize = True
        Me.Stocklabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Stocklabel2.Location = New System.Drawing.Point(23, 124)
        Me.Stocklabel2.Name = "Stocklabel2"
        Me.Stocklabel2.Size = New System.Drawing.Size(100, 20)
        Me.Stocklabel2.TabIndex = 11
        Me.Stocklabel2.Text = "Par value: $1"
        '
        'stocklabel3
        '
        Me.stocklabel3.AutoSize = True
        Me.stocklabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stocklabel3.Location = New System.Drawing.Point(23, 158)
        Me.stocklabel3.Name = "stocklabel3"
        Me.stocklabel3.Size = New System.Drawing.Size(216, 20)
        Me.stocklabel3.TabIndex = 12
        Me.stocklabel3.Text = "Share price (includes dilution)"
        '
        'stocklabel4
        '
        Me.stocklabel4.AutoSize = True
        Me.stocklabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stocklabel4.Location = New System.Drawing.Point(23, 193)
        Me.stocklabel4.Name = "stocklabel4"
        Me.stocklabel4.Size = New System.Drawing.Size(220, 20)
        Me.stocklabel4.TabIndex = 13
        Me.stocklabel4.Text = "Total cash inflow from offering"
        '
        'StockNumericUpDown
        '
        Me.StockNumericUpDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StockNumericUpDown.Increment = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.StockNumericUpDown.Location = New System.Drawing.Point(222, 56)
        Me.StockNumericUpDown.Maximum = New Decimal(New Integer() {-559939585, 902409669, 54, 0})
        Me.StockNumericUpDown.Name = "StockNumericUpDown"
        Me.StockNumericUpDown.Size = New System.Drawing.Size(120, 26)
        Me.StockNumericUpDown.TabIndex = 14
        '
        'CapitalStructureChart
        '
        Me.CapitalStructureChart.BackColor = System.Drawing.Color.Transparent
        ChartArea1.BackColor = System.Drawing.Color.Transparent
        ChartArea1.Name = "ChartArea1"
        Me.CapitalStructureChart.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.CapitalStructureChart.Legends.Add(Legend1)
        Me.CapitalStructureChart.Location = New System.Drawing.Point(439, 12)
        Me.CapitalStructureChart.Name = "CapitalStructureChart"
        Me.CapitalStructureChart.Size = New System.Drawing.Size(339, 287)
        Me.CapitalStructureChart.TabIndex = 15
        Me.CapitalStructureChart.Text = "Capital Structure"
        Title1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Title1.Name = "Capital Structure"
        Title2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Title2.Name = "Title1"
        Title2.Text = "Capital Structure"
        Me.CapitalStructureChart.Titles.Add(Title1)
        Me.CapitalStructureChart.Titles.Add(Title2)
        '
        'BondNumericUpdownDuration
        '
        Me.BondNumericUpdownDuration.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BondNumericUpdownDuration.Location = New System.Drawing.Point(222, 88)
        Me.BondNumericUpdownDuration.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.BondNumericUpdownDuration.Name = "BondNumericUpdownDuration"
        Me.BondNumericUpdownDuration.Size = New System.Drawing.Size(120, 26)
        Me.BondNumericUpdownDuration.TabIndex = 16
        '
        'Bondlabel6
        '
        Me.Bondlabel6.AutoSize = True
        Me.Bondlabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bondlabel6.Location = New System.Drawing.Point(23, 90)
        Me.Bondlabel6.Name = "Bondlabel6"
        Me.Bondlabel6.Size = New System.Drawing.Size(196, 20)
        Me.Bondlabel6.TabIndex = 17
        Me.Bondlabel6.Text = "Duration of bond (in years)"
        '
        'RaiseCapitalButton
        '
        Me.RaiseCapitalButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RaiseCapitalButton.Location = New System.Drawing.Point(27, 231)
        Me.RaiseCapitalButton.Name = "RaiseCapitalButton"
        Me.RaiseCapitalButton.Size = New System.Drawing.Size(315, 44)
        Me.RaiseCapitalButton.TabIndex = 18
        Me.RaiseCapitalButton.Text = "Raise Capital"
        Me.RaiseCapitalButton.UseVisualStyleBackColor = True
        '
        'StockSharesoutLabel
        '
        Me.StockSharesoutLabel.AutoSize = True
        Me.StockSharesoutLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StockSharesoutLabel.Location = New System.Drawing.Point(23, 90)
        Me.StockSharesoutLabel.Name = "StockSharesoutLabel"
        Me.StockSharesoutLabel.Size = New System.Drawing.Size(203, 20)
        Me.StockSharesoutLabel.TabIndex = 19
        Me.StockSharesoutLabel.Text = "Shares already outstanding"
        '
        'Stocklabel6
        '
        Me.Stocklabel6.AutoSize = True
        Me.Stocklabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Stocklabel6.Location = New System.Drawing.Point(23, 193)
        Me.Stocklabel6.Name = "Stocklabel6"
        Me.Stocklabel6.Size = New System.Drawing.Size(203, 20)
        Me.Stocklabel6.TabIndex = 20
        Me.Stocklabel6.Text = "Total cash inflow from issue"
        '
        'RaiseCapitalForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 521)
        Me.Controls.Add(Me.StockSharesoutLabel)
        Me.Controls.Add(Me.RaiseCapitalButton)
        Me.Controls.Add(Me.CapitalStructureChart)
        Me.Controls.Add(Me.Stocklabel2)
        Me.Controls.Add(Me.RaiseCapitalTextBox)
        Me.Controls.Add(Me.BondLabel3)
        Me.Controls.Add(Me.StockRadioButton)
        Me.Controls.Add(Me.BondRadioButton)
        Me.Controls.Add(Me.StockNumericUpDown)
        Me.Controls.Add(Me.StockLabel1)
        Me.Controls.Add(Me.stocklabel4)
        Me.Controls.Add(Me.BondNumericUpDownQty)
        Me.Controls.Add(Me.Bondlabel6)
        Me.Controls.Add(Me.BondLabel1)
        Me.Controls.Add(Me.Bondlabel4)
        Me.Controls.Add(Me.BondNumericUpdownDuration)
        Me.Controls.Add(Me.Stocklabel6)
        Me.Controls.Add(Me.stocklabel3)
        Me.Controls.Add(Me.Bondlabel2)
        Me.Controls.Add(Me.Bondlabel5)
        Me.Name = "RaiseCapitalForm"
        Me.Text = "Raise Capital"
        CType(Me.BondNumericUpDownQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StockNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CapitalStructureChart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BondNumericUpdownDuration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BondRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents StockRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents BondLabel1 As System.Windows.Forms.Label
    Friend WithEvents Bondlabel2 As System.Windows.Forms.Label
    Friend WithEvents BondLabel3 As System.Windows.Forms.Label
    Friend WithEvents Bondlabel4 As System.Windows.Forms.Label
    Friend WithEvents RaiseCapitalTextBox As TextBox
    Friend WithEvents BondNumericUpDownQty As NumericUpDown
    Friend WithEvents Bondlabel5 As Label
    Friend WithEvents StockLabel1 As Label
    Friend WithEvents Stocklabel2 As Label
    Friend WithEvents stocklabel3 As Label
    Friend WithEvents stocklabel4 As Label
    Friend WithEvents StockNumericUpDown As NumericUpDown
    Friend WithEvents CapitalStructureChart As DataVisualization.Charting.Chart
    Friend WithEvents BondNumericUpdownDuration As NumericUpDown
    Friend WithEvents Bondlabel6 As Label
    Friend WithEvents RaiseCapitalButton As Button
    Friend WithEvents StockSharesoutLabel As Label
    Friend WithEvents Stocklabel6 As Label
End Class
