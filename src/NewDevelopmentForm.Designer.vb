<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewDevelopmentForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewDevelopmentForm))
        Me.Button3 = New System.Windows.Forms.Button()
        Me.label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.InitialOutflowLabel = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.CostTextBox = New System.Windows.Forms.TextBox()
        Me.NotesTextBox = New System.Windows.Forms.TextBox()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.OwnRadioButton = New System.Windows.Forms.RadioButton()
        Me.LeaseRadioButton = New System.Windows.Forms.RadioButton()
        Me.EQNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.HRNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ProjectNameTextBox = New System.Windows.Forms.TextBox()
        Me.ClimateLabel = New System.Windows.Forms.Label()
        Me.GeographyLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DepthNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ExportButton = New System.Windows.Forms.Button()
        CType(Me.EQNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HRNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DepthNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(180, 518)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(172, 65)
        Me.Button3.TabIndex = 40
        Me.Button3.Text = "Center Map On Project"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label8.Location = New System.Drawing.Point(12, 336)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(57, 20)
        Me.label8.TabIndex = 39
        Me.label8.Text = "Label2"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(2, 205)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(0, 20)
        Me.Label7.TabIndex = 38
        '
        'InitialOutflowLabel
        '
        Me.InitialOutflowLabel.AutoSize = True
        Me.InitialOutflowLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InitialOutflowLabel.Location = New System.Drawing.Point(295, 304)
        Me.InitialOutflowLabel.Name = "InitialOutflowLabel"
        Me.InitialOutflowLabel.Size = New System.Drawing.Size(27, 20)
        Me.InitialOutflowLabel.TabIndex = 37
        Me.InitialOutflowLabel.Text = "$0"
        Me.InitialOutflowLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(2, 518)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(172, 65)
        Me.Button1.TabIndex = 36
        Me.Button1.Text = "Cancel Project"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(358, 518)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(172, 65)
        Me.Button2.TabIndex = 35
        Me.Button2.Text = "Begin Project"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'CostTextBox
        '
        Me.CostTextBox.Enabled = False
        Me.CostTextBox.Location = New System.Drawing.Point(299, 38)
        Me.CostTextBox.Multiline = True
        Me.CostTextBox.Name = "CostTextBox"
        Me.CostTextBox.Size = New System.Drawing.Size(228, 235)
        Me.CostTextBox.TabIndex = 34
        '
        'NotesTextBox
        '
        Me.NotesTextBox.Enabled = False
        Me.NotesTextBox.Location = New System.Drawing.Point(2, 359)
        Me.NotesTextBox.Multiline = True
        Me.NotesTextBox.Name = "NotesTextBox"
        Me.NotesTextBox.Size = New System.Drawing.Size(525, 153)
        Me.NotesTextBox.TabIndex = 33
        Me.NotesTextBox.Text = resources.GetString("NotesTextBox.Text")
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescriptionLabel.Location = New System.Drawing.Point(12, 304)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(256, 20)
        Me.DescriptionLabel.TabIndex = 32
        Me.DescriptionLabel.Text = "Initial project cash flow this quarter:"
        Me.DescriptionLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'OwnRadioButton
        '
        Me.OwnRadioButton.AutoSize = True
        Me.OwnRadioButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OwnRadioButton.Location = New System.Drawing.Point(225, 205)
        Me.OwnRadioButton.Name = "OwnRadioButton"
        Me.OwnRadioButton.Size = New System.Drawing.Size(59, 24)
        Me.OwnRadioButton.TabIndex = 31
        Me.OwnRadioButton.Text = "Own"
        Me.OwnRadioButton.UseVisualStyleBackColor = True
        '
        'LeaseRadioButton
        '
        Me.LeaseRadioButton.AutoSize = True
        Me.LeaseRadioButton.Checked = True
        Me.LeaseRadioButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LeaseRadioButton.Location = New System.Drawing.Point(225, 175)
        Me.LeaseRadioButton.Name = "LeaseRadioButton"
        Me.LeaseRadioButton.Size = New System.Drawing.Size(71, 24)
        Me.LeaseRadioButton.TabIndex = 30
        Me.LeaseRadioButton.TabStop = True
        Me.LeaseRadioButton.Text = "Lease"
        Me.LeaseRadioButton.UseVisualStyleBackColor = True
        '
        'EQNumericUpDown
        '
        Me.EQNumericUpDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EQNumericUpDown.Location = New System.Drawing.Point(225, 142)
        Me.EQNumericUpDown.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.EQNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.EQNumericUpDown.Name = "EQNumericUpDown"
        Me.EQNumericUpDown.Size = New System.Drawing.Size(32, 26)
        Me.EQNumericUpDown.TabIndex = 29
        Me.EQNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'HRNumericUpDown
        '
        Me.HRNumericUpDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HRNumericUpDown.Location = New System.Drawing.Point(225, 106)
        Me.HRNumericUpDown.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.HRNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.HRNumericUpDown.Name = "HRNumericUpDown"
        Me.HRNumericUpDown.Size = New System.Drawing.Size(32, 26)
        Me.HRNumericUpDown.TabIndex = 28
        Me.HRNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 175)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(188, 20)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Lease or Own Equipment"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 142)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(138, 20)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Equipment Quality"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(207, 20)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Human Resource Skill Level"
        '
        'ProjectNameTextBox
        '
        Me.ProjectNameTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProjectNameTextBox.Location = New System.Drawing.Point(126, 6)
        Me.ProjectNameTextBox.Name = "ProjectNameTextBox"
        Me.ProjectNameTextBox.Size = New System.Drawing.Size(401, 26)
        Me.ProjectNameTextBox.TabIndex = 24
        '
        'ClimateLabel
        '
        Me.ClimateLabel.AutoSize = True
        Me.ClimateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClimateLabel.Location = New System.Drawing.Point(12, 76)
        Me.ClimateLabel.Name = "ClimateLabel"
        Me.ClimateLabel.Size = New System.Drawing.Size(146, 20)
        Me.ClimateLabel.TabIndex = 23
        Me.ClimateLabel.Text = "Climate and Terrain"
        '
        'GeographyLabel
        '
        Me.GeographyLabel.AutoSize = True
        Me.GeographyLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GeographyLabel.Location = New System.Drawing.Point(12, 42)
        Me.GeographyLabel.Name = "GeographyLabel"
        Me.GeographyLabel.Size = New System.Drawing.Size(231, 20)
        Me.GeographyLabel.TabIndex = 22
        Me.GeographyLabel.Text = "Land Based Exploration Project"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 20)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Project Name:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 249)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 20)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "TargetDepth (ft)"
        '
        'DepthNumericUpDown
        '
        Me.DepthNumericUpDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DepthNumericUpDown.Increment = New Decimal(New Integer() {500, 0, 0, 0})
        Me.DepthNumericUpDown.Location = New System.Drawing.Point(137, 247)
        Me.DepthNumericUpDown.Name = "DepthNumericUpDown"
        Me.DepthNumericUpDown.Size = New System.Drawing.Size(120, 26)
        Me.DepthNumericUpDown.TabIndex = 42
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 276)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(283, 13)
        Me.Label3.TabIndex = 43
        Me.Label3.Text = "Note:  For offshore drilling enter target depth from sea floor."
        '
        'ExportButton
        '
        Me.ExportButton.Image = Global.WindowsApplication1.My.Resources.Resources._7eb786c1a4e1374c2f8db0baa999c039_excel2013_icon
        Me.ExportButton.Location = New System.Drawing.Point(307, 218)
        Me.ExportButton.Name = "ExportButton"
        Me.ExportButton.Size = New System.Drawing.Size(45, 51)
        Me.ExportButton.TabIndex = 44
        Me.ExportButton.UseVisualStyleBackColor = True
        '
        'NewDevelopmentForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(531, 587)
        Me.Controls.Add(Me.ExportButton)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.DepthNumericUpDown)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.InitialOutflowLabel)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.CostTextBox)
        Me.Controls.Add(Me.NotesTextBox)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.OwnRadioButton)
        Me.Controls.Add(Me.LeaseRadioButton)
        Me.Controls.Add(Me.EQNumericUpDown)
        Me.Controls.Add(Me.HRNumericUpDown)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ProjectNameTextBox)
        Me.Controls.Add(Me.ClimateLabel)
        Me.Controls.Add(Me.GeographyLabel)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "NewDevelopmentForm"
        Me.Text = "New Development Project"
        CType(Me.EQNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HRNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DepthNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents InitialOutflowLabel As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents CostTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NotesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents OwnRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents LeaseRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents EQNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents HRNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ProjectNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ClimateLabel As System.Windows.Forms.Label
    Friend WithEvents GeographyLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DepthNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ExportButton As System.Windows.Forms.Button
End Class
