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
        Me.Label3 = New System.Windows.Forms.Label
        Me.edPath = New System.Windows.Forms.TextBox
        Me.label1 = New System.Windows.Forms.Label
        Me.edUserName = New System.Windows.Forms.TextBox
        Me.label2 = New System.Windows.Forms.Label
        Me.edUserPassword = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.edNrFirmy = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.edIdentyfikator = New System.Windows.Forms.TextBox
        Me.btnDanePersonalne = New System.Windows.Forms.Button
        Me.btnRejestracja = New System.Windows.Forms.Button
        Me.gbConnect.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbConnect
        '
        Me.gbConnect.Controls.Add(Me.Label3)
        Me.gbConnect.Controls.Add(Me.edPath)
        Me.gbConnect.Controls.Add(Me.label1)
        Me.gbConnect.Controls.Add(Me.edUserName)
        Me.gbConnect.Controls.Add(Me.label2)
        Me.gbConnect.Controls.Add(Me.edUserPassword)
        Me.gbConnect.Controls.Add(Me.Label4)
        Me.gbConnect.Controls.Add(Me.edNrFirmy)
        Me.gbConnect.Controls.Add(Me.Label5)
        Me.gbConnect.Controls.Add(Me.edIdentyfikator)
        Me.gbConnect.Controls.Add(Me.btnDanePersonalne)
        Me.gbConnect.Controls.Add(Me.btnRejestracja)
        Me.gbConnect.Location = New System.Drawing.Point(12, 12)
        Me.gbConnect.Name = "gbConnect"
        Me.gbConnect.Size = New System.Drawing.Size(362, 158)
        Me.gbConnect.TabIndex = 18
        Me.gbConnect.TabStop = False
        Me.gbConnect.Text = "Połączenie"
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
        'edUserName
        '
        Me.edUserName.Location = New System.Drawing.Point(76, 45)
        Me.edUserName.Name = "edUserName"
        Me.edUserName.Size = New System.Drawing.Size(100, 20)
        Me.edUserName.TabIndex = 18
        Me.edUserName.Text = "ADMIN"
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
        'edUserPassword
        '
        Me.edUserPassword.Location = New System.Drawing.Point(240, 45)
        Me.edUserPassword.Name = "edUserPassword"
        Me.edUserPassword.Size = New System.Drawing.Size(100, 20)
        Me.edUserPassword.TabIndex = 19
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
        'edNrFirmy
        '
        Me.edNrFirmy.Location = New System.Drawing.Point(76, 71)
        Me.edNrFirmy.Name = "edNrFirmy"
        Me.edNrFirmy.Size = New System.Drawing.Size(45, 20)
        Me.edNrFirmy.TabIndex = 24
        Me.edNrFirmy.Text = "1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 13)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "Identyfikator"
        '
        'edIdentyfikator
        '
        Me.edIdentyfikator.Location = New System.Drawing.Point(76, 97)
        Me.edIdentyfikator.Name = "edIdentyfikator"
        Me.edIdentyfikator.Size = New System.Drawing.Size(45, 20)
        Me.edIdentyfikator.TabIndex = 26
        Me.edIdentyfikator.Text = "04"
        '
        'btnDanePersonalne
        '
        Me.btnDanePersonalne.Location = New System.Drawing.Point(16, 123)
        Me.btnDanePersonalne.Name = "btnDanePersonalne"
        Me.btnDanePersonalne.Size = New System.Drawing.Size(150, 23)
        Me.btnDanePersonalne.TabIndex = 27
        Me.btnDanePersonalne.Text = "Dane personalne"
        Me.btnDanePersonalne.UseVisualStyleBackColor = True
        '
        'btnRejestracja
        '
        Me.btnRejestracja.Location = New System.Drawing.Point(190, 123)
        Me.btnRejestracja.Name = "btnRejestracja"
        Me.btnRejestracja.Size = New System.Drawing.Size(150, 23)
        Me.btnRejestracja.TabIndex = 28
        Me.btnRejestracja.Text = "Rejestracja czasu pracy"
        Me.btnRejestracja.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(386, 182)
        Me.Controls.Add(Me.gbConnect)
        Me.Name = "MainForm"
        Me.Text = "MainForm"
        Me.gbConnect.ResumeLayout(False)
        Me.gbConnect.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents gbConnect As System.Windows.Forms.GroupBox
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents edPath As System.Windows.Forms.TextBox
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents edUserName As System.Windows.Forms.TextBox
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents edUserPassword As System.Windows.Forms.TextBox
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents edNrFirmy As System.Windows.Forms.TextBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents edIdentyfikator As System.Windows.Forms.TextBox
    Private WithEvents btnDanePersonalne As System.Windows.Forms.Button
    Private WithEvents btnRejestracja As System.Windows.Forms.Button
End Class
