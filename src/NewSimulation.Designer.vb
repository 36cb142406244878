<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewSimulation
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UserFirmName = New System.Windows.Forms.TextBox()
        Me.UserTickerSymbol = New System.Windows.Forms.TextBox()
        Me.UserPaintScheme = New System.Windows.Forms.ComboBox()
        Me.StartButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.Text = "Firm name"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "Ticker symbol"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.Text = "Paint scheme"
        '
        'UserFirmName
        '
        Me.UserFirmName.Location = New System.Drawing.Point(120, 12)
        Me.UserFirmName.Name = "UserFirmName"
        Me.UserFirmName.Size = New System.Drawing.Size(160, 20)
        Me.UserFirmName.TabIndex = 0
        '
        'UserTickerSymbol
        '
        Me.UserTickerSymbol.Location = New System.Drawing.Point(120, 42)
        Me.UserTickerSymbol.Name = "UserTickerSymbol"
        Me.UserTickerSymbol.Size = New System.Drawing.Size(160, 20)
        Me.UserTickerSymbol.TabIndex = 1
        '
        'UserPaintScheme
        '
        Me.UserPaintScheme.Items.AddRange(New Object() {"White", "Grey", "Brown", "Green", "Lilac"})
        Me.UserPaintScheme.Location = New System.Drawing.Point(120, 72)
        Me.UserPaintScheme.Name = "UserPaintScheme"
        Me.UserPaintScheme.Size = New System.Drawing.Size(160, 21)
        Me.UserPaintScheme.TabIndex = 2
        '
        'StartButton
        '
        Me.StartButton.Location = New System.Drawing.Point(120, 110)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(160, 30)
        Me.StartButton.TabIndex = 3
        Me.StartButton.Text = "Start"
        Me.StartButton.UseVisualStyleBackColor = True
        '
        'NewSimulation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 155)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.UserFirmName)
        Me.Controls.Add(Me.UserTickerSymbol)
        Me.Controls.Add(Me.UserPaintScheme)
        Me.Controls.Add(Me.StartButton)
        Me.Name = "NewSimulation"
        Me.Text = "New Simulation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UserFirmName As System.Windows.Forms.TextBox
    Friend WithEvents UserTickerSymbol As System.Windows.Forms.TextBox
    Friend WithEvents UserPaintScheme As System.Windows.Forms.ComboBox
    Friend WithEvents StartButton As System.Windows.Forms.Button
End Class
