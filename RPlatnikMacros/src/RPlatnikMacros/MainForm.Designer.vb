Namespace RPlatnikMacros
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Me.gbConnect = New System.Windows.Forms.GroupBox
        Me.gbPracownik = New System.Windows.Forms.GroupBox
        Me.btnLocate = New System.Windows.Forms.Button
        Me.gbWniosek = New System.Windows.Forms.GroupBox
        Me.btnAcceptWniosek = New System.Windows.Forms.Button
        Me.btnDeleteWniosek = New System.Windows.Forms.Button
        Me.btnInsertWniosek = New System.Windows.Forms.Button
        Me.edDo = New System.Windows.Forms.DateTimePicker
        Me.edOd = New System.Windows.Forms.DateTimePicker
        Me.cbRodzajUrlopu = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.edIdentyfikator = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.edImie = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.edNazwisko = New System.Windows.Forms.TextBox
        Me.edNrFirmy = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.edPath = New System.Windows.Forms.TextBox
        Me.label1 = New System.Windows.Forms.Label
        Me.btnCheck = New System.Windows.Forms.Button
        Me.edUserPassword = New System.Windows.Forms.TextBox
        Me.label2 = New System.Windows.Forms.Label
        Me.edUserName = New System.Windows.Forms.TextBox
        Me.gbConnect.SuspendLayout()
        Me.gbPracownik.SuspendLayout()
        Me.gbWniosek.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbConnect
        '
        Me.gbConnect.Controls.Add(Me.gbPracownik)
        Me.gbConnect.Controls.Add(Me.edNrFirmy)
        Me.gbConnect.Controls.Add(Me.Label4)
        Me.gbConnect.Controls.Add(Me.Label3)
        Me.gbConnect.Controls.Add(Me.edPath)
        Me.gbConnect.Controls.Add(Me.label1)
        Me.gbConnect.Controls.Add(Me.btnCheck)
        Me.gbConnect.Controls.Add(Me.edUserPassword)
        Me.gbConnect.Controls.Add(Me.label2)
        Me.gbConnect.Controls.Add(Me.edUserName)
        Me.gbConnect.Location = New System.Drawing.Point(12, 12)
        Me.gbConnect.Name = "gbConnect"
        Me.gbConnect.Size = New System.Drawing.Size(362, 383)
        Me.gbConnect.TabIndex = 18
        Me.gbConnect.TabStop = False
        Me.gbConnect.Text = "Połączenie"
        '
        'gbPracownik
        '
        Me.gbPracownik.Controls.Add(Me.btnLocate)
        Me.gbPracownik.Controls.Add(Me.gbWniosek)
        Me.gbPracownik.Controls.Add(Me.edIdentyfikator)
        Me.gbPracownik.Controls.Add(Me.Label5)
        Me.gbPracownik.Controls.Add(Me.Label7)
        Me.gbPracownik.Controls.Add(Me.edImie)
        Me.gbPracownik.Controls.Add(Me.Label8)
        Me.gbPracownik.Controls.Add(Me.edNazwisko)
        Me.gbPracownik.Location = New System.Drawing.Point(6, 112)
        Me.gbPracownik.Name = "gbPracownik"
        Me.gbPracownik.Size = New System.Drawing.Size(350, 261)
        Me.gbPracownik.TabIndex = 25
        Me.gbPracownik.TabStop = False
        Me.gbPracownik.Text = "Dane pracownika"
        '
        'btnLocate
        '
        Me.btnLocate.Location = New System.Drawing.Point(207, 57)
        Me.btnLocate.Name = "btnLocate"
        Me.btnLocate.Size = New System.Drawing.Size(113, 23)
        Me.btnLocate.TabIndex = 27
        Me.btnLocate.Text = "Wybierz pracownika"
        Me.btnLocate.UseVisualStyleBackColor = True
        '
        'gbWniosek
        '
        Me.gbWniosek.Controls.Add(Me.btnAcceptWniosek)
        Me.gbWniosek.Controls.Add(Me.btnDeleteWniosek)
        Me.gbWniosek.Controls.Add(Me.btnInsertWniosek)
        Me.gbWniosek.Controls.Add(Me.edDo)
        Me.gbWniosek.Controls.Add(Me.edOd)
        Me.gbWniosek.Controls.Add(Me.cbRodzajUrlopu)
        Me.gbWniosek.Controls.Add(Me.Label6)
        Me.gbWniosek.Controls.Add(Me.Label9)
        Me.gbWniosek.Controls.Add(Me.Label10)
        Me.gbWniosek.Location = New System.Drawing.Point(6, 86)
        Me.gbWniosek.Name = "gbWniosek"
        Me.gbWniosek.Size = New System.Drawing.Size(338, 166)
        Me.gbWniosek.TabIndex = 26
        Me.gbWniosek.TabStop = False
        Me.gbWniosek.Text = "Wniosek urlopowy"
        '
        'btnAcceptWniosek
        '
        Me.btnAcceptWniosek.Location = New System.Drawing.Point(201, 130)
        Me.btnAcceptWniosek.Name = "btnAcceptWniosek"
        Me.btnAcceptWniosek.Size = New System.Drawing.Size(113, 23)
        Me.btnAcceptWniosek.TabIndex = 30
        Me.btnAcceptWniosek.Text = "Zatwierdź wniosek"
        Me.btnAcceptWniosek.UseVisualStyleBackColor = True
        '
        'btnDeleteWniosek
        '
        Me.btnDeleteWniosek.Location = New System.Drawing.Point(201, 101)
        Me.btnDeleteWniosek.Name = "btnDeleteWniosek"
        Me.btnDeleteWniosek.Size = New System.Drawing.Size(113, 23)
        Me.btnDeleteWniosek.TabIndex = 29
        Me.btnDeleteWniosek.Text = "Kasuj wniosek"
        Me.btnDeleteWniosek.UseVisualStyleBackColor = True
        '
        'btnInsertWniosek
        '
        Me.btnInsertWniosek.Location = New System.Drawing.Point(201, 72)
        Me.btnInsertWniosek.Name = "btnInsertWniosek"
        Me.btnInsertWniosek.Size = New System.Drawing.Size(113, 23)
        Me.btnInsertWniosek.TabIndex = 28
        Me.btnInsertWniosek.Text = "Wprowadź wniosek"
        Me.btnInsertWniosek.UseVisualStyleBackColor = True
        '
        'edDo
        '
        Me.edDo.Location = New System.Drawing.Point(189, 19)
        Me.edDo.Name = "edDo"
        Me.edDo.Size = New System.Drawing.Size(125, 20)
        Me.edDo.TabIndex = 26
        '
        'edOd
        '
        Me.edOd.Location = New System.Drawing.Point(37, 19)
        Me.edOd.Name = "edOd"
        Me.edOd.Size = New System.Drawing.Size(125, 20)
        Me.edOd.TabIndex = 25
        '
        'cbRodzajUrlopu
        '
        Me.cbRodzajUrlopu.FormattingEnabled = True
        Me.cbRodzajUrlopu.Items.AddRange(New Object() {"0 - urlop wypoczynkowy", "1 - urlop okolicznościowy", "2 - urlop-opieka nad dzieckiem", "3 - urlop dodatkowy"})
        Me.cbRodzajUrlopu.Location = New System.Drawing.Point(55, 45)
        Me.cbRodzajUrlopu.Name = "cbRodzajUrlopu"
        Me.cbRodzajUrlopu.Size = New System.Drawing.Size(259, 21)
        Me.cbRodzajUrlopu.TabIndex = 24
        Me.cbRodzajUrlopu.Text = "0 - urlop wypoczynkowy"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Rodzaj"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(21, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Od"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(168, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(21, 13)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Do"
        '
        'edIdentyfikator
        '
        Me.edIdentyfikator.Location = New System.Drawing.Point(87, 45)
        Me.edIdentyfikator.Name = "edIdentyfikator"
        Me.edIdentyfikator.Size = New System.Drawing.Size(45, 20)
        Me.edIdentyfikator.TabIndex = 24
        Me.edIdentyfikator.Text = "04"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 13)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Identyfikator"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Nazwisko"
        '
        'edImie
        '
        Me.edImie.Location = New System.Drawing.Point(225, 19)
        Me.edImie.Name = "edImie"
        Me.edImie.Size = New System.Drawing.Size(95, 20)
        Me.edImie.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(199, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(26, 13)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Imię"
        '
        'edNazwisko
        '
        Me.edNazwisko.Location = New System.Drawing.Point(70, 19)
        Me.edNazwisko.Name = "edNazwisko"
        Me.edNazwisko.Size = New System.Drawing.Size(123, 20)
        Me.edNazwisko.TabIndex = 18
        '
        'edNrFirmy
        '
        Me.edNrFirmy.Location = New System.Drawing.Point(76, 71)
        Me.edNrFirmy.Name = "edNrFirmy"
        Me.edNrFirmy.Size = New System.Drawing.Size(45, 20)
        Me.edNrFirmy.TabIndex = 24
        Me.edNrFirmy.Text = "1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Nr firmy"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Katalog ini"
        '
        'edPath
        '
        Me.edPath.Location = New System.Drawing.Point(76, 19)
        Me.edPath.Name = "edPath"
        Me.edPath.Size = New System.Drawing.Size(264, 20)
        Me.edPath.TabIndex = 22
        Me.edPath.Text = "C:\QUAREBEX\Platnik.3xx\BIN\"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(13, 48)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(62, 13)
        Me.label1.TabIndex = 17
        Me.label1.Text = "Użytkownik"
        '
        'btnCheck
        '
        Me.btnCheck.Location = New System.Drawing.Point(213, 83)
        Me.btnCheck.Name = "btnCheck"
        Me.btnCheck.Size = New System.Drawing.Size(113, 23)
        Me.btnCheck.TabIndex = 20
        Me.btnCheck.Text = "Sprawdź połączenie"
        Me.btnCheck.UseVisualStyleBackColor = True
        '
        'edUserPassword
        '
        Me.edUserPassword.Location = New System.Drawing.Point(240, 45)
        Me.edUserPassword.Name = "edUserPassword"
        Me.edUserPassword.Size = New System.Drawing.Size(100, 20)
        Me.edUserPassword.TabIndex = 19
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(198, 48)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(36, 13)
        Me.label2.TabIndex = 16
        Me.label2.Text = "Hasło"
        '
        'edUserName
        '
        Me.edUserName.Location = New System.Drawing.Point(76, 45)
        Me.edUserName.Name = "edUserName"
        Me.edUserName.Size = New System.Drawing.Size(100, 20)
        Me.edUserName.TabIndex = 18
        Me.edUserName.Text = "ADMIN"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(382, 404)
        Me.Controls.Add(Me.gbConnect)
        Me.Name = "MainForm"
        Me.Text = "Form1"
        Me.gbConnect.ResumeLayout(False)
        Me.gbConnect.PerformLayout()
        Me.gbPracownik.ResumeLayout(False)
        Me.gbPracownik.PerformLayout()
        Me.gbWniosek.ResumeLayout(False)
        Me.gbWniosek.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents gbConnect As System.Windows.Forms.GroupBox
    Private WithEvents gbPracownik As System.Windows.Forms.GroupBox
    Private WithEvents btnLocate As System.Windows.Forms.Button
    Private WithEvents gbWniosek As System.Windows.Forms.GroupBox
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents edIdentyfikator As System.Windows.Forms.TextBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents edImie As System.Windows.Forms.TextBox
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents edNazwisko As System.Windows.Forms.TextBox
    Private WithEvents edNrFirmy As System.Windows.Forms.TextBox
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents edPath As System.Windows.Forms.TextBox
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents btnCheck As System.Windows.Forms.Button
    Private WithEvents edUserPassword As System.Windows.Forms.TextBox
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents edUserName As System.Windows.Forms.TextBox
    Private WithEvents btnAcceptWniosek As System.Windows.Forms.Button
    Private WithEvents btnDeleteWniosek As System.Windows.Forms.Button
    Private WithEvents btnInsertWniosek As System.Windows.Forms.Button
    Private WithEvents edDo As System.Windows.Forms.DateTimePicker
    Private WithEvents edOd As System.Windows.Forms.DateTimePicker
    Private WithEvents cbRodzajUrlopu As System.Windows.Forms.ComboBox

End Class
End Namespace
