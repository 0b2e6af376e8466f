<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RejestracjaCzasuPracy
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
        Me.components = New System.ComponentModel.Container()
        Me.gbRejestracjaCzasuPracy = New System.Windows.Forms.GroupBox()
        Me.btnPowrotSluzbowy = New System.Windows.Forms.Button()
        Me.btnWyjscieSluzbowe = New System.Windows.Forms.Button()
        Me.btnWyjscie = New System.Windows.Forms.Button()
        Me.btnWejscie = New System.Windows.Forms.Button()
        Me.edCzas = New System.Windows.Forms.TextBox()
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.gbRejestracjaCzasuPracy.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbRejestracjaCzasuPracy
        '
        Me.gbRejestracjaCzasuPracy.Controls.Add(Me.btnPowrotSluzbowy)
        Me.gbRejestracjaCzasuPracy.Controls.Add(Me.btnWyjscieSluzbowe)
        Me.gbRejestracjaCzasuPracy.Controls.Add(Me.btnWyjscie)
        Me.gbRejestracjaCzasuPracy.Controls.Add(Me.btnWejscie)
        Me.gbRejestracjaCzasuPracy.Controls.Add(Me.edCzas)
        Me.gbRejestracjaCzasuPracy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbRejestracjaCzasuPracy.Location = New System.Drawing.Point(0, 0)
        Me.gbRejestracjaCzasuPracy.Name = "gbRejestracjaCzasuPracy"
        Me.gbRejestracjaCzasuPracy.Size = New System.Drawing.Size(428, 287)
        Me.gbRejestracjaCzasuPracy.TabIndex = 1
        Me.gbRejestracjaCzasuPracy.TabStop = False
        Me.gbRejestracjaCzasuPracy.Text = "Rejestracja czasu pracy"
        '
        'btnPowrotSluzbowy
        '
        Me.btnPowrotSluzbowy.Location = New System.Drawing.Point(198, 154)
        Me.btnPowrotSluzbowy.Name = "btnPowrotSluzbowy"
        Me.btnPowrotSluzbowy.Size = New System.Drawing.Size(149, 23)
        Me.btnPowrotSluzbowy.TabIndex = 3
        Me.btnPowrotSluzbowy.Text = "Rejestruj powrót służbowy"
        Me.btnPowrotSluzbowy.UseVisualStyleBackColor = True
        '
        'btnWyjscieSluzbowe
        '
        Me.btnWyjscieSluzbowe.Location = New System.Drawing.Point(198, 125)
        Me.btnWyjscieSluzbowe.Name = "btnWyjscieSluzbowe"
        Me.btnWyjscieSluzbowe.Size = New System.Drawing.Size(149, 23)
        Me.btnWyjscieSluzbowe.TabIndex = 3
        Me.btnWyjscieSluzbowe.Text = "Rejestruj wyjście służbowe"
        Me.btnWyjscieSluzbowe.UseVisualStyleBackColor = True
        '
        'btnWyjscie
        '
        Me.btnWyjscie.Location = New System.Drawing.Point(142, 183)
        Me.btnWyjscie.Name = "btnWyjscie"
        Me.btnWyjscie.Size = New System.Drawing.Size(109, 42)
        Me.btnWyjscie.TabIndex = 2
        Me.btnWyjscie.Text = "Rejestruj WYJŚCIE"
        Me.btnWyjscie.UseVisualStyleBackColor = True
        '
        'btnWejscie
        '
        Me.btnWejscie.Location = New System.Drawing.Point(142, 77)
        Me.btnWejscie.Name = "btnWejscie"
        Me.btnWejscie.Size = New System.Drawing.Size(109, 42)
        Me.btnWejscie.TabIndex = 2
        Me.btnWejscie.Text = "Rejestruj WEJŚCIE"
        Me.btnWejscie.UseVisualStyleBackColor = True
        '
        'edCzas
        '
        Me.edCzas.Enabled = False
        Me.edCzas.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.edCzas.Location = New System.Drawing.Point(142, 19)
        Me.edCzas.Name = "edCzas"
        Me.edCzas.Size = New System.Drawing.Size(109, 35)
        Me.edCzas.TabIndex = 1
        Me.edCzas.Text = "00:00:00"
        '
        'RejestracjaCzasuPracy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(428, 287)
        Me.Controls.Add(Me.gbRejestracjaCzasuPracy)
        Me.Name = "RejestracjaCzasuPracy"
        Me.Text = "RejestracjaCzasuPracy"
        Me.gbRejestracjaCzasuPracy.ResumeLayout(False)
        Me.gbRejestracjaCzasuPracy.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents gbRejestracjaCzasuPracy As System.Windows.Forms.GroupBox
    Private WithEvents btnPowrotSluzbowy As System.Windows.Forms.Button
    Private WithEvents btnWyjscieSluzbowe As System.Windows.Forms.Button
    Private WithEvents btnWyjscie As System.Windows.Forms.Button
    Private WithEvents btnWejscie As System.Windows.Forms.Button
    Private WithEvents edCzas As System.Windows.Forms.TextBox
    Private WithEvents timer1 As System.Windows.Forms.Timer
End Class
