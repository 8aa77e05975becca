<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.FormatNamen = New System.Windows.Forms.ComboBox
        Me.tb_1 = New System.Windows.Forms.TextBox
        Me.tb_2 = New System.Windows.Forms.TextBox
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.Bt_Background_1 = New System.Windows.Forms.Button
        Me.Bt_Format_1 = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Reset = New System.Windows.Forms.Button
        Me.tb_3 = New System.Windows.Forms.TextBox
        Me.tb_4 = New System.Windows.Forms.TextBox
        Me.Bt_Format_4 = New System.Windows.Forms.Button
        Me.Bt_Background_4 = New System.Windows.Forms.Button
        Me.Bt_Format_3 = New System.Windows.Forms.Button
        Me.Bt_Background_3 = New System.Windows.Forms.Button
        Me.Bt_Format_2 = New System.Windows.Forms.Button
        Me.Bt_Background_2 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(129, 193)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(206, 193)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'FormatNamen
        '
        Me.FormatNamen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FormatNamen.FormattingEnabled = True
        Me.FormatNamen.Location = New System.Drawing.Point(17, 24)
        Me.FormatNamen.Name = "FormatNamen"
        Me.FormatNamen.Size = New System.Drawing.Size(256, 21)
        Me.FormatNamen.TabIndex = 1
        '
        'tb_1
        '
        Me.tb_1.Location = New System.Drawing.Point(17, 79)
        Me.tb_1.Name = "tb_1"
        Me.tb_1.Size = New System.Drawing.Size(179, 20)
        Me.tb_1.TabIndex = 2
        '
        'tb_2
        '
        Me.tb_2.Location = New System.Drawing.Point(17, 104)
        Me.tb_2.Name = "tb_2"
        Me.tb_2.Size = New System.Drawing.Size(179, 20)
        Me.tb_2.TabIndex = 3
        '
        'ColorDialog1
        '
        Me.ColorDialog1.SolidColorOnly = True
        '
        'Bt_Background_1
        '
        Me.Bt_Background_1.Image = My.Resources.Resources.Fill
        Me.Bt_Background_1.Location = New System.Drawing.Point(250, 78)
        Me.Bt_Background_1.Name = "Bt_Background_1"
        Me.Bt_Background_1.Size = New System.Drawing.Size(23, 23)
        Me.Bt_Background_1.TabIndex = 8
        Me.Bt_Background_1.UseVisualStyleBackColor = True
        '
        'Bt_Format_1
        '
        Me.Bt_Format_1.Image = My.Resources.Resources.Format
        Me.Bt_Format_1.Location = New System.Drawing.Point(212, 78)
        Me.Bt_Format_1.Name = "Bt_Format_1"
        Me.Bt_Format_1.Size = New System.Drawing.Size(23, 23)
        Me.Bt_Format_1.TabIndex = 9
        Me.Bt_Format_1.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Column"
        '
        'Reset
        '
        Me.Reset.Location = New System.Drawing.Point(17, 193)
        Me.Reset.Name = "Reset"
        Me.Reset.Size = New System.Drawing.Size(100, 23)
        Me.Reset.TabIndex = 14
        Me.Reset.Text = "Reset Format"
        Me.Reset.UseVisualStyleBackColor = True
        '
        'tb_3
        '
        Me.tb_3.Location = New System.Drawing.Point(17, 130)
        Me.tb_3.Name = "tb_3"
        Me.tb_3.Size = New System.Drawing.Size(179, 20)
        Me.tb_3.TabIndex = 15
        '
        'tb_4
        '
        Me.tb_4.Location = New System.Drawing.Point(17, 156)
        Me.tb_4.Name = "tb_4"
        Me.tb_4.Size = New System.Drawing.Size(179, 20)
        Me.tb_4.TabIndex = 16
        '
        'Bt_Format_4
        '
        Me.Bt_Format_4.Image = My.Resources.Resources.Format
        Me.Bt_Format_4.Location = New System.Drawing.Point(212, 157)
        Me.Bt_Format_4.Name = "Bt_Format_4"
        Me.Bt_Format_4.Size = New System.Drawing.Size(23, 23)
        Me.Bt_Format_4.TabIndex = 18
        Me.Bt_Format_4.UseVisualStyleBackColor = True
        '
        'Bt_Background_4
        '
        Me.Bt_Background_4.Image = My.Resources.Resources.Fill
        Me.Bt_Background_4.Location = New System.Drawing.Point(250, 157)
        Me.Bt_Background_4.Name = "Bt_Background_4"
        Me.Bt_Background_4.Size = New System.Drawing.Size(23, 23)
        Me.Bt_Background_4.TabIndex = 17
        Me.Bt_Background_4.UseVisualStyleBackColor = True
        '
        'Bt_Format_3
        '
        Me.Bt_Format_3.Image = My.Resources.Resources.Format
        Me.Bt_Format_3.Location = New System.Drawing.Point(212, 128)
        Me.Bt_Format_3.Name = "Bt_Format_3"
        Me.Bt_Format_3.Size = New System.Drawing.Size(23, 23)
        Me.Bt_Format_3.TabIndex = 20
        Me.Bt_Format_3.UseVisualStyleBackColor = True
        '
        'Bt_Background_3
        '
        Me.Bt_Background_3.Image = My.Resources.Resources.Fill
        Me.Bt_Background_3.Location = New System.Drawing.Point(250, 128)
        Me.Bt_Background_3.Name = "Bt_Background_3"
        Me.Bt_Background_3.Size = New System.Drawing.Size(23, 23)
        Me.Bt_Background_3.TabIndex = 19
        Me.Bt_Background_3.UseVisualStyleBackColor = True
        '
        'Bt_Format_2
        '
        Me.Bt_Format_2.Image = My.Resources.Resources.Format
        Me.Bt_Format_2.Location = New System.Drawing.Point(212, 102)
        Me.Bt_Format_2.Name = "Bt_Format_2"
        Me.Bt_Format_2.Size = New System.Drawing.Size(23, 23)
        Me.Bt_Format_2.TabIndex = 22
        Me.Bt_Format_2.UseVisualStyleBackColor = True
        '
        'Bt_Background_2
        '
        Me.Bt_Background_2.Image = My.Resources.Resources.Fill
        Me.Bt_Background_2.Location = New System.Drawing.Point(250, 102)
        Me.Bt_Background_2.Name = "Bt_Background_2"
        Me.Bt_Background_2.Size = New System.Drawing.Size(23, 23)
        Me.Bt_Background_2.TabIndex = 21
        Me.Bt_Background_2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Contain"
        '
        'Dialog1
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(285, 237)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Bt_Format_2)
        Me.Controls.Add(Me.Bt_Background_2)
        Me.Controls.Add(Me.Bt_Format_3)
        Me.Controls.Add(Me.Bt_Background_3)
        Me.Controls.Add(Me.Bt_Format_4)
        Me.Controls.Add(Me.Bt_Background_4)
        Me.Controls.Add(Me.tb_4)
        Me.Controls.Add(Me.tb_3)
        Me.Controls.Add(Me.Reset)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.Bt_Format_1)
        Me.Controls.Add(Me.Bt_Background_1)
        Me.Controls.Add(Me.tb_2)
        Me.Controls.Add(Me.tb_1)
        Me.Controls.Add(Me.FormatNamen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Format Columns"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents FormatNamen As System.Windows.Forms.ComboBox
    Friend WithEvents tb_1 As System.Windows.Forms.TextBox
    Friend WithEvents tb_2 As System.Windows.Forms.TextBox
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Bt_Background_1 As System.Windows.Forms.Button
    Friend WithEvents Bt_Format_1 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Reset As System.Windows.Forms.Button
    Friend WithEvents tb_3 As System.Windows.Forms.TextBox
    Friend WithEvents tb_4 As System.Windows.Forms.TextBox
    Friend WithEvents Bt_Format_4 As System.Windows.Forms.Button
    Friend WithEvents Bt_Background_4 As System.Windows.Forms.Button
    Friend WithEvents Bt_Format_3 As System.Windows.Forms.Button
    Friend WithEvents Bt_Background_3 As System.Windows.Forms.Button
    Friend WithEvents Bt_Format_2 As System.Windows.Forms.Button
    Friend WithEvents Bt_Background_2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
