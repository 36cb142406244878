<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FinancialStatementsForm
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
        Me.balanceSheetRadioButton = New System.Windows.Forms.RadioButton()
        Me.IncomeStatementButton = New System.Windows.Forms.RadioButton()
        Me.CashFlowButton = New System.Windows.Forms.RadioButton()
        Me.StatementLabel = New System.Windows.Forms.Label()
        Me.DescTextBox = New System.Windows.Forms.TextBox()
        Me.AmtTextBox = New System.Windows.Forms.TextBox()
        Me.ExportButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'balanceSheetRadioButton
        '
        Me.balanceSheetRadioButton.AutoSize = True
        Me.balanceSheetRadioButton.Checked = True
        Me.balanceSheetRadioButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.balanceSheetRadioButton.Location = New System.Drawing.Point(8, 452)
        Me.balanceSheetRadioButton.Name = "balanceSheetRadioButton"
        Me.balanceSheetRadioButton.Size = New System.Drawing.Size(132, 24)
        Me.balanceSheetRadioButton.TabIndex = 2
        Me.balanceSheetRadioButton.TabStop = True
        Me.balanceSheetRadioButton.Text = "Balance Sheet"
        Me.balanceSheetRadioButton.UseVisualStyleBackColor = True
        '
        'IncomeStatementButton
        '
        Me.IncomeStatementButton.AutoSize = True
        Me.IncomeStatementButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IncomeStatementButton.Location = New System.Drawing.Point(8, 482)
        Me.IncomeStatementButton.Name = "IncomeStatementButton"
        Me.IncomeStatementButton.Size = New System.Drawing.Size(155, 24)
        Me.IncomeStatementButton.TabIndex = 3
        Me.IncomeStatementButton.Text = "IncomeStatement"
        Me.IncomeStatementButton.UseVisualStyleBackColor = True
        '
        'CashFlowButton
        '
        Me.CashFlowButton.AutoSize = True
        Me.CashFlowButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CashFlowButton.Location = New System.Drawing.Point(8, 512)
        Me.CashFlowButton.Name = "CashFlowButton"
        Me.CashFlowButton.Size = New System.Drawing.Size(206, 24)
        Me.CashFlowButton.TabIndex = 4
        Me.CashFlowButton.Text = "Statement of Cash Flows"
        Me.CashFlowButton.UseVisualStyleBackColor = True
        '
        'StatementLabel
        '
        Me.StatementLabel.AutoSize = True
        Me.StatementLabel.Location = New System.Drawing.Point(136, 23)
        Me.StatementLabel.Name = "StatementLabel"
        Me.StatementLabel.Size = New System.Drawing.Size(92, 13)
        Me.StatementLabel.TabIndex = 5
        Me.StatementLabel.Text = "Balance Sheet on"
        Me.StatementLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DescTextBox
        '
        Me.DescTextBox.Enabled = False
        Me.DescTextBox.Location = New System.Drawing.Point(12, 77)
        Me.DescTextBox.Multiline = True
        Me.DescTextBox.Name = "DescTextBox"
        Me.DescTextBox.Size = New System.Drawing.Size(203, 369)
        Me.DescTextBox.TabIndex = 6
        '
        'AmtTextBox
        '
        Me.AmtTextBox.Enabled = False
        Me.AmtTextBox.Location = New System.Drawing.Point(222, 77)
        Me.AmtTextBox.Multiline = True
        Me.AmtTextBox.Name = "AmtTextBox"
        Me.AmtTextBox.Size = New System.Drawing.Size(203, 369)
        Me.AmtTextBox.TabIndex = 7
        '
        'ExportButton
        '
        Me.ExportButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportButton.Image = My.Resources.Resources.Microsoft_Excel_2013_icon
        Me.ExportButton.Location = New System.Drawing.Point(336, 453)
        Me.ExportButton.Name = "ExportButton"
        Me.ExportButton.Size = New System.Drawing.Size(89, 83)
        Me.ExportButton.TabIndex = 8
        Me.ExportButton.UseVisualStyleBackColor = True
        '
        'FinancialStatementsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(437, 541)
        Me.Controls.Add(Me.ExportButton)
        Me.Controls.Add(Me.AmtTextBox)
        Me.Controls.Add(Me.DescTextBox)
        Me.Controls.Add(Me.StatementLabel)
        Me.Controls.Add(Me.CashFlowButton)
        Me.Controls.Add(Me.IncomeStatementButton)
        Me.Controls.Add(Me.balanceSheetRadioButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FinancialStatementsForm"
        Me.Text = "Financial Statements"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents balanceSheetRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents IncomeStatementButton As System.Windows.Forms.RadioButton
    Friend WithEvents CashFlowButton As System.Windows.Forms.RadioButton
    Friend WithEvents StatementLabel As System.Windows.Forms.Label
    Friend WithEvents DescTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AmtTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExportButton As System.Windows.Forms.Button
End Class
