<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tbText = New System.Windows.Forms.TextBox
        Me.btnLoadRunString = New System.Windows.Forms.Button
        Me.cmbPort = New System.Windows.Forms.ComboBox
        Me.cmbSpeed = New System.Windows.Forms.ComboBox
        Me.sfdText = New System.Windows.Forms.SaveFileDialog
        Me.lblStatusPorta = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ofdText = New System.Windows.Forms.OpenFileDialog
        Me.cbUpper = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'tbText
        '
        Me.tbText.Location = New System.Drawing.Point(7, 12)
        Me.tbText.MaxLength = 509
        Me.tbText.Multiline = True
        Me.tbText.Name = "tbText"
        Me.tbText.Size = New System.Drawing.Size(368, 205)
        Me.tbText.TabIndex = 0
        '
        'btnLoadRunString
        '
        Me.btnLoadRunString.Location = New System.Drawing.Point(193, 266)
        Me.btnLoadRunString.Name = "btnLoadRunString"
        Me.btnLoadRunString.Size = New System.Drawing.Size(182, 23)
        Me.btnLoadRunString.TabIndex = 1
        Me.btnLoadRunString.Text = "Загрузить текст в строку"
        Me.btnLoadRunString.UseVisualStyleBackColor = True
        '
        'cmbPort
        '
        Me.cmbPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPort.FormattingEnabled = True
        Me.cmbPort.Location = New System.Drawing.Point(7, 239)
        Me.cmbPort.Name = "cmbPort"
        Me.cmbPort.Size = New System.Drawing.Size(83, 21)
        Me.cmbPort.TabIndex = 2
        '
        'cmbSpeed
        '
        Me.cmbSpeed.DisplayMember = "3"
        Me.cmbSpeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSpeed.FormattingEnabled = True
        Me.cmbSpeed.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.cmbSpeed.Location = New System.Drawing.Point(96, 239)
        Me.cmbSpeed.Name = "cmbSpeed"
        Me.cmbSpeed.Size = New System.Drawing.Size(83, 21)
        Me.cmbSpeed.TabIndex = 3
        Me.cmbSpeed.ValueMember = "3"
        '
        'lblStatusPorta
        '
        Me.lblStatusPorta.AutoSize = True
        Me.lblStatusPorta.Location = New System.Drawing.Point(15, 276)
        Me.lblStatusPorta.Name = "lblStatusPorta"
        Me.lblStatusPorta.Size = New System.Drawing.Size(16, 13)
        Me.lblStatusPorta.TabIndex = 4
        Me.lblStatusPorta.Text = "---"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(193, 237)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Открыть текст"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(300, 237)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Сохранить текст"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 220)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Номер порта"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(90, 220)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Скорость строки"
        '
        'ofdText
        '
        Me.ofdText.FileName = "OpenFileDialog1"
        '
        'cbUpper
        '
        Me.cbUpper.AutoSize = True
        Me.cbUpper.Checked = True
        Me.cbUpper.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbUpper.Location = New System.Drawing.Point(193, 220)
        Me.cbUpper.Name = "cbUpper"
        Me.cbUpper.Size = New System.Drawing.Size(136, 17)
        Me.cbUpper.TabIndex = 9
        Me.cbUpper.Text = "Все буквы - строчные"
        Me.cbUpper.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 297)
        Me.Controls.Add(Me.cbUpper)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblStatusPorta)
        Me.Controls.Add(Me.cmbSpeed)
        Me.Controls.Add(Me.cmbPort)
        Me.Controls.Add(Me.btnLoadRunString)
        Me.Controls.Add(Me.tbText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "  БEГУЩAЯ CTPOКA"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbText As System.Windows.Forms.TextBox
    Friend WithEvents btnLoadRunString As System.Windows.Forms.Button
    Friend WithEvents cmbPort As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSpeed As System.Windows.Forms.ComboBox
    Friend WithEvents sfdText As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblStatusPorta As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ofdText As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cbUpper As System.Windows.Forms.CheckBox

End Class
