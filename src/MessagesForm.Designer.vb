<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessagesForm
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
        Me.MessagesTextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'MessagesTextBox
        '
        Me.MessagesTextBox.Location = New System.Drawing.Point(9, 12)
        Me.MessagesTextBox.Multiline = True
        Me.MessagesTextBox.Name = "MessagesTextBox"
        Me.MessagesTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.MessagesTextBox.Size = New System.Drawing.Size(729, 432)
        Me.MessagesTextBox.TabIndex = 1
        '
        'MessagesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(750, 456)
        Me.Controls.Add(Me.MessagesTextBox)
        Me.Name = "MessagesForm"
        Me.Text = "Latest Messages from Project Managers"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MessagesTextBox As System.Windows.Forms.TextBox
End Class
