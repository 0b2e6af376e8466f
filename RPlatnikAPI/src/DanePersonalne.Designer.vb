<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DanePersonalne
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
        Me.label4 = New System.Windows.Forms.Label()
        Me.edNrDokNIP = New System.Windows.Forms.TextBox()
        Me.edObywatelstwo = New System.Windows.Forms.TextBox()
        Me.edData_wazn_p = New System.Windows.Forms.TextBox()
        Me.edData_wazn_DO = New System.Windows.Forms.TextBox()
        Me.edData_wyd_P = New System.Windows.Forms.TextBox()
        Me.edData_wyd_DO = New System.Windows.Forms.TextBox()
        Me.edNarodowosc = New System.Windows.Forms.TextBox()
        Me.label18 = New System.Windows.Forms.Label()
        Me.label24 = New System.Windows.Forms.Label()
        Me.edDrugie_imie = New System.Windows.Forms.TextBox()
        Me.label22 = New System.Windows.Forms.Label()
        Me.label23 = New System.Windows.Forms.Label()
        Me.label15 = New System.Windows.Forms.Label()
        Me.label21 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label14 = New System.Windows.Forms.Label()
        Me.cbRodzajDok = New System.Windows.Forms.ComboBox()
        Me.cbCudzoziemiec = New System.Windows.Forms.ComboBox()
        Me.label20 = New System.Windows.Forms.Label()
        Me.label19 = New System.Windows.Forms.Label()
        Me.cbStan_cywilny = New System.Windows.Forms.ComboBox()
        Me.label17 = New System.Windows.Forms.Label()
        Me.cbPlec = New System.Windows.Forms.ComboBox()
        Me.label16 = New System.Windows.Forms.Label()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.ZapiszBtn = New System.Windows.Forms.Button()
        Me.cbZgodaPrzetwDanychMarket = New System.Windows.Forms.CheckBox()
        Me.cbZgodaPrzetwDanych = New System.Windows.Forms.CheckBox()
        Me.mmUwagi = New System.Windows.Forms.RichTextBox()
        Me.edPaszport = New System.Windows.Forms.TextBox()
        Me.edOrgan_wydajacy_DO = New System.Windows.Forms.TextBox()
        Me.label13 = New System.Windows.Forms.Label()
        Me.edSeria_i_nr_DO = New System.Windows.Forms.TextBox()
        Me.label12 = New System.Windows.Forms.Label()
        Me.edPESEL = New System.Windows.Forms.TextBox()
        Me.label11 = New System.Windows.Forms.Label()
        Me.edNIP = New System.Windows.Forms.TextBox()
        Me.label10 = New System.Windows.Forms.Label()
        Me.edMiejsce_urodzenia = New System.Windows.Forms.TextBox()
        Me.label9 = New System.Windows.Forms.Label()
        Me.edData_urodzenia = New System.Windows.Forms.TextBox()
        Me.label8 = New System.Windows.Forms.Label()
        Me.edNazwisko_rodowe_matki = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.edImie_matki = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.edImie_ojca = New System.Windows.Forms.TextBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.edNazwisko_rodowe = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(72, 83)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(49, 13)
        Me.label4.TabIndex = 0
        Me.label4.Text = "Imię ojca"
        '
        'edNrDokNIP
        '
        Me.edNrDokNIP.Location = New System.Drawing.Point(483, 100)
        Me.edNrDokNIP.Name = "edNrDokNIP"
        Me.edNrDokNIP.Size = New System.Drawing.Size(121, 20)
        Me.edNrDokNIP.TabIndex = 2
        '
        'edObywatelstwo
        '
        Me.edObywatelstwo.Location = New System.Drawing.Point(483, 40)
        Me.edObywatelstwo.Name = "edObywatelstwo"
        Me.edObywatelstwo.Size = New System.Drawing.Size(121, 20)
        Me.edObywatelstwo.TabIndex = 2
        '
        'edData_wazn_p
        '
        Me.edData_wazn_p.Location = New System.Drawing.Point(504, 284)
        Me.edData_wazn_p.Name = "edData_wazn_p"
        Me.edData_wazn_p.Size = New System.Drawing.Size(67, 20)
        Me.edData_wazn_p.TabIndex = 2
        '
        'edData_wazn_DO
        '
        Me.edData_wazn_DO.Location = New System.Drawing.Point(504, 263)
        Me.edData_wazn_DO.Name = "edData_wazn_DO"
        Me.edData_wazn_DO.Size = New System.Drawing.Size(67, 20)
        Me.edData_wazn_DO.TabIndex = 2
        '
        'edData_wyd_P
        '
        Me.edData_wyd_P.Location = New System.Drawing.Point(341, 284)
        Me.edData_wyd_P.Name = "edData_wyd_P"
        Me.edData_wyd_P.Size = New System.Drawing.Size(67, 20)
        Me.edData_wyd_P.TabIndex = 2
        '
        'edData_wyd_DO
        '
        Me.edData_wyd_DO.Location = New System.Drawing.Point(341, 263)
        Me.edData_wyd_DO.Name = "edData_wyd_DO"
        Me.edData_wyd_DO.Size = New System.Drawing.Size(67, 20)
        Me.edData_wyd_DO.TabIndex = 2
        '
        'edNarodowosc
        '
        Me.edNarodowosc.Location = New System.Drawing.Point(483, 19)
        Me.edNarodowosc.Name = "edNarodowosc"
        Me.edNarodowosc.Size = New System.Drawing.Size(121, 20)
        Me.edNarodowosc.TabIndex = 2
        '
        'label18
        '
        Me.label18.AutoSize = True
        Me.label18.Location = New System.Drawing.Point(377, 103)
        Me.label18.Name = "label18"
        Me.label18.Size = New System.Drawing.Size(100, 13)
        Me.label18.TabIndex = 0
        Me.label18.Text = "Numer dok. lub NIP"
        '
        'label24
        '
        Me.label24.AutoSize = True
        Me.label24.Location = New System.Drawing.Point(437, 287)
        Me.label24.Name = "label24"
        Me.label24.Size = New System.Drawing.Size(61, 13)
        Me.label24.TabIndex = 0
        Me.label24.Text = "Data ważn."
        '
        'edDrugie_imie
        '
        Me.edDrugie_imie.Location = New System.Drawing.Point(127, 40)
        Me.edDrugie_imie.Name = "edDrugie_imie"
        Me.edDrugie_imie.Size = New System.Drawing.Size(121, 20)
        Me.edDrugie_imie.TabIndex = 2
        '
        'label22
        '
        Me.label22.AutoSize = True
        Me.label22.Location = New System.Drawing.Point(437, 266)
        Me.label22.Name = "label22"
        Me.label22.Size = New System.Drawing.Size(61, 13)
        Me.label22.TabIndex = 0
        Me.label22.Text = "Data ważn."
        '
        'label23
        '
        Me.label23.AutoSize = True
        Me.label23.Location = New System.Drawing.Point(280, 287)
        Me.label23.Name = "label23"
        Me.label23.Size = New System.Drawing.Size(55, 13)
        Me.label23.TabIndex = 0
        Me.label23.Text = "Data wyd."
        '
        'label15
        '
        Me.label15.AutoSize = True
        Me.label15.Location = New System.Drawing.Point(404, 43)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(73, 13)
        Me.label15.TabIndex = 0
        Me.label15.Text = "Obywatelstwo"
        '
        'label21
        '
        Me.label21.AutoSize = True
        Me.label21.Location = New System.Drawing.Point(280, 266)
        Me.label21.Name = "label21"
        Me.label21.Size = New System.Drawing.Size(55, 13)
        Me.label21.TabIndex = 0
        Me.label21.Text = "Data wyd."
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(30, 63)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(91, 13)
        Me.label3.TabIndex = 0
        Me.label3.Text = "Nazwisko rodowe"
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Location = New System.Drawing.Point(410, 22)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(67, 13)
        Me.label14.TabIndex = 0
        Me.label14.Text = "Narodowość"
        '
        'cbRodzajDok
        '
        Me.cbRodzajDok.FormattingEnabled = True
        Me.cbRodzajDok.Location = New System.Drawing.Point(483, 120)
        Me.cbRodzajDok.Name = "cbRodzajDok"
        Me.cbRodzajDok.Size = New System.Drawing.Size(121, 21)
        Me.cbRodzajDok.TabIndex = 1
        '
        'cbCudzoziemiec
        '
        Me.cbCudzoziemiec.FormattingEnabled = True
        Me.cbCudzoziemiec.Location = New System.Drawing.Point(483, 80)
        Me.cbCudzoziemiec.Name = "cbCudzoziemiec"
        Me.cbCudzoziemiec.Size = New System.Drawing.Size(121, 21)
        Me.cbCudzoziemiec.TabIndex = 1
        '
        'label20
        '
        Me.label20.AutoSize = True
        Me.label20.Location = New System.Drawing.Point(349, 147)
        Me.label20.Name = "label20"
        Me.label20.Size = New System.Drawing.Size(37, 13)
        Me.label20.TabIndex = 0
        Me.label20.Text = "Uwagi"
        '
        'label19
        '
        Me.label19.AutoSize = True
        Me.label19.Location = New System.Drawing.Point(381, 123)
        Me.label19.Name = "label19"
        Me.label19.Size = New System.Drawing.Size(96, 13)
        Me.label19.TabIndex = 0
        Me.label19.Text = "Rodzaj dokumentu"
        '
        'cbStan_cywilny
        '
        Me.cbStan_cywilny.FormattingEnabled = True
        Me.cbStan_cywilny.Location = New System.Drawing.Point(483, 60)
        Me.cbStan_cywilny.Name = "cbStan_cywilny"
        Me.cbStan_cywilny.Size = New System.Drawing.Size(121, 21)
        Me.cbStan_cywilny.TabIndex = 1
        '
        'label17
        '
        Me.label17.AutoSize = True
        Me.label17.Location = New System.Drawing.Point(405, 83)
        Me.label17.Name = "label17"
        Me.label17.Size = New System.Drawing.Size(72, 13)
        Me.label17.TabIndex = 0
        Me.label17.Text = "Cudzoziemiec"
        '
        'cbPlec
        '
        Me.cbPlec.FormattingEnabled = True
        Me.cbPlec.Location = New System.Drawing.Point(127, 19)
        Me.cbPlec.Name = "cbPlec"
        Me.cbPlec.Size = New System.Drawing.Size(121, 21)
        Me.cbPlec.TabIndex = 1
        '
        'label16
        '
        Me.label16.AutoSize = True
        Me.label16.Location = New System.Drawing.Point(411, 63)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(66, 13)
        Me.label16.TabIndex = 0
        Me.label16.Text = "Stan cywilny"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.ZapiszBtn)
        Me.groupBox1.Controls.Add(Me.cbZgodaPrzetwDanychMarket)
        Me.groupBox1.Controls.Add(Me.cbZgodaPrzetwDanych)
        Me.groupBox1.Controls.Add(Me.mmUwagi)
        Me.groupBox1.Controls.Add(Me.edPaszport)
        Me.groupBox1.Controls.Add(Me.edOrgan_wydajacy_DO)
        Me.groupBox1.Controls.Add(Me.label13)
        Me.groupBox1.Controls.Add(Me.edSeria_i_nr_DO)
        Me.groupBox1.Controls.Add(Me.label12)
        Me.groupBox1.Controls.Add(Me.edPESEL)
        Me.groupBox1.Controls.Add(Me.label11)
        Me.groupBox1.Controls.Add(Me.edNIP)
        Me.groupBox1.Controls.Add(Me.label10)
        Me.groupBox1.Controls.Add(Me.edMiejsce_urodzenia)
        Me.groupBox1.Controls.Add(Me.label9)
        Me.groupBox1.Controls.Add(Me.edData_urodzenia)
        Me.groupBox1.Controls.Add(Me.label8)
        Me.groupBox1.Controls.Add(Me.edNazwisko_rodowe_matki)
        Me.groupBox1.Controls.Add(Me.label7)
        Me.groupBox1.Controls.Add(Me.edImie_matki)
        Me.groupBox1.Controls.Add(Me.label6)
        Me.groupBox1.Controls.Add(Me.edImie_ojca)
        Me.groupBox1.Controls.Add(Me.label5)
        Me.groupBox1.Controls.Add(Me.edNazwisko_rodowe)
        Me.groupBox1.Controls.Add(Me.label4)
        Me.groupBox1.Controls.Add(Me.edNrDokNIP)
        Me.groupBox1.Controls.Add(Me.edObywatelstwo)
        Me.groupBox1.Controls.Add(Me.edData_wazn_p)
        Me.groupBox1.Controls.Add(Me.edData_wazn_DO)
        Me.groupBox1.Controls.Add(Me.edData_wyd_P)
        Me.groupBox1.Controls.Add(Me.edData_wyd_DO)
        Me.groupBox1.Controls.Add(Me.edNarodowosc)
        Me.groupBox1.Controls.Add(Me.label18)
        Me.groupBox1.Controls.Add(Me.label24)
        Me.groupBox1.Controls.Add(Me.edDrugie_imie)
        Me.groupBox1.Controls.Add(Me.label22)
        Me.groupBox1.Controls.Add(Me.label23)
        Me.groupBox1.Controls.Add(Me.label15)
        Me.groupBox1.Controls.Add(Me.label21)
        Me.groupBox1.Controls.Add(Me.label3)
        Me.groupBox1.Controls.Add(Me.label14)
        Me.groupBox1.Controls.Add(Me.cbRodzajDok)
        Me.groupBox1.Controls.Add(Me.cbCudzoziemiec)
        Me.groupBox1.Controls.Add(Me.label20)
        Me.groupBox1.Controls.Add(Me.label19)
        Me.groupBox1.Controls.Add(Me.cbStan_cywilny)
        Me.groupBox1.Controls.Add(Me.label17)
        Me.groupBox1.Controls.Add(Me.cbPlec)
        Me.groupBox1.Controls.Add(Me.label16)
        Me.groupBox1.Controls.Add(Me.label2)
        Me.groupBox1.Controls.Add(Me.label1)
        Me.groupBox1.Location = New System.Drawing.Point(12, 12)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(613, 342)
        Me.groupBox1.TabIndex = 1
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Dane personalne"
        '
        'ZapiszBtn
        '
        Me.ZapiszBtn.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ZapiszBtn.Location = New System.Drawing.Point(529, 310)
        Me.ZapiszBtn.Name = "ZapiszBtn"
        Me.ZapiszBtn.Size = New System.Drawing.Size(75, 23)
        Me.ZapiszBtn.TabIndex = 5
        Me.ZapiszBtn.Text = "Zapisz"
        Me.ZapiszBtn.UseVisualStyleBackColor = True
        '
        'cbZgodaPrzetwDanychMarket
        '
        Me.cbZgodaPrzetwDanychMarket.AutoSize = True
        Me.cbZgodaPrzetwDanychMarket.Location = New System.Drawing.Point(330, 239)
        Me.cbZgodaPrzetwDanychMarket.Name = "cbZgodaPrzetwDanychMarket"
        Me.cbZgodaPrzetwDanychMarket.Size = New System.Drawing.Size(274, 17)
        Me.cbZgodaPrzetwDanychMarket.TabIndex = 4
        Me.cbZgodaPrzetwDanychMarket.Text = "Zgoda na przetw. danych osob. w celach marketing."
        Me.cbZgodaPrzetwDanychMarket.UseVisualStyleBackColor = True
        '
        'cbZgodaPrzetwDanych
        '
        Me.cbZgodaPrzetwDanych.AutoSize = True
        Me.cbZgodaPrzetwDanych.Location = New System.Drawing.Point(330, 222)
        Me.cbZgodaPrzetwDanych.Name = "cbZgodaPrzetwDanych"
        Me.cbZgodaPrzetwDanych.Size = New System.Drawing.Size(235, 17)
        Me.cbZgodaPrzetwDanych.TabIndex = 4
        Me.cbZgodaPrzetwDanych.Text = "Zgoda na przetwarzanie danych osobowych"
        Me.cbZgodaPrzetwDanych.UseVisualStyleBackColor = True
        '
        'mmUwagi
        '
        Me.mmUwagi.Location = New System.Drawing.Point(392, 144)
        Me.mmUwagi.Name = "mmUwagi"
        Me.mmUwagi.Size = New System.Drawing.Size(212, 76)
        Me.mmUwagi.TabIndex = 3
        Me.mmUwagi.Text = ""
        '
        'edPaszport
        '
        Me.edPaszport.Location = New System.Drawing.Point(127, 260)
        Me.edPaszport.Name = "edPaszport"
        Me.edPaszport.Size = New System.Drawing.Size(121, 20)
        Me.edPaszport.TabIndex = 2
        '
        'edOrgan_wydajacy_DO
        '
        Me.edOrgan_wydajacy_DO.Location = New System.Drawing.Point(127, 240)
        Me.edOrgan_wydajacy_DO.Name = "edOrgan_wydajacy_DO"
        Me.edOrgan_wydajacy_DO.Size = New System.Drawing.Size(121, 20)
        Me.edOrgan_wydajacy_DO.TabIndex = 2
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Location = New System.Drawing.Point(73, 263)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(48, 13)
        Me.label13.TabIndex = 0
        Me.label13.Text = "Paszport"
        '
        'edSeria_i_nr_DO
        '
        Me.edSeria_i_nr_DO.Location = New System.Drawing.Point(127, 220)
        Me.edSeria_i_nr_DO.Name = "edSeria_i_nr_DO"
        Me.edSeria_i_nr_DO.Size = New System.Drawing.Size(121, 20)
        Me.edSeria_i_nr_DO.TabIndex = 2
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Location = New System.Drawing.Point(19, 243)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(102, 13)
        Me.label12.TabIndex = 0
        Me.label12.Text = "Organ wydający DO"
        '
        'edPESEL
        '
        Me.edPESEL.Location = New System.Drawing.Point(127, 200)
        Me.edPESEL.Name = "edPESEL"
        Me.edPESEL.Size = New System.Drawing.Size(121, 20)
        Me.edPESEL.TabIndex = 2
        '
        'label11
        '
        Me.label11.AutoSize = True
        Me.label11.Location = New System.Drawing.Point(54, 223)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(67, 13)
        Me.label11.TabIndex = 0
        Me.label11.Text = "Seria i nr DO"
        '
        'edNIP
        '
        Me.edNIP.Location = New System.Drawing.Point(127, 180)
        Me.edNIP.Name = "edNIP"
        Me.edNIP.Size = New System.Drawing.Size(121, 20)
        Me.edNIP.TabIndex = 2
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(80, 203)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(41, 13)
        Me.label10.TabIndex = 0
        Me.label10.Text = "PESEL"
        '
        'edMiejsce_urodzenia
        '
        Me.edMiejsce_urodzenia.Location = New System.Drawing.Point(127, 160)
        Me.edMiejsce_urodzenia.Name = "edMiejsce_urodzenia"
        Me.edMiejsce_urodzenia.Size = New System.Drawing.Size(121, 20)
        Me.edMiejsce_urodzenia.TabIndex = 2
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(96, 183)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(25, 13)
        Me.label9.TabIndex = 0
        Me.label9.Text = "NIP"
        '
        'edData_urodzenia
        '
        Me.edData_urodzenia.Location = New System.Drawing.Point(127, 140)
        Me.edData_urodzenia.Name = "edData_urodzenia"
        Me.edData_urodzenia.Size = New System.Drawing.Size(121, 20)
        Me.edData_urodzenia.TabIndex = 2
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(29, 163)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(92, 13)
        Me.label8.TabIndex = 0
        Me.label8.Text = "Miejsce urodzenia"
        '
        'edNazwisko_rodowe_matki
        '
        Me.edNazwisko_rodowe_matki.Location = New System.Drawing.Point(127, 120)
        Me.edNazwisko_rodowe_matki.Name = "edNazwisko_rodowe_matki"
        Me.edNazwisko_rodowe_matki.Size = New System.Drawing.Size(121, 20)
        Me.edNazwisko_rodowe_matki.TabIndex = 2
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(42, 143)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(79, 13)
        Me.label7.TabIndex = 0
        Me.label7.Text = "Data urodzenia"
        '
        'edImie_matki
        '
        Me.edImie_matki.Location = New System.Drawing.Point(127, 100)
        Me.edImie_matki.Name = "edImie_matki"
        Me.edImie_matki.Size = New System.Drawing.Size(121, 20)
        Me.edImie_matki.TabIndex = 2
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(21, 123)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(100, 13)
        Me.label6.TabIndex = 0
        Me.label6.Text = "Nazw.rodowe matki"
        '
        'edImie_ojca
        '
        Me.edImie_ojca.Location = New System.Drawing.Point(127, 80)
        Me.edImie_ojca.Name = "edImie_ojca"
        Me.edImie_ojca.Size = New System.Drawing.Size(121, 20)
        Me.edImie_ojca.TabIndex = 2
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(67, 103)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(54, 13)
        Me.label5.TabIndex = 0
        Me.label5.Text = "Imię matki"
        '
        'edNazwisko_rodowe
        '
        Me.edNazwisko_rodowe.Location = New System.Drawing.Point(127, 60)
        Me.edNazwisko_rodowe.Name = "edNazwisko_rodowe"
        Me.edNazwisko_rodowe.Size = New System.Drawing.Size(121, 20)
        Me.edNazwisko_rodowe.TabIndex = 2
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(62, 43)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(59, 13)
        Me.label2.TabIndex = 0
        Me.label2.Text = "Drugie imię"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(91, 22)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(30, 13)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Płeć"
        '
        'DanePersonalne
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(631, 360)
        Me.Controls.Add(Me.groupBox1)
        Me.Name = "DanePersonalne"
        Me.Text = "DanePersonalne"
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents edNrDokNIP As System.Windows.Forms.TextBox
    Private WithEvents edObywatelstwo As System.Windows.Forms.TextBox
    Private WithEvents edData_wazn_p As System.Windows.Forms.TextBox
    Private WithEvents edData_wazn_DO As System.Windows.Forms.TextBox
    Private WithEvents edData_wyd_P As System.Windows.Forms.TextBox
    Private WithEvents edData_wyd_DO As System.Windows.Forms.TextBox
    Private WithEvents edNarodowosc As System.Windows.Forms.TextBox
    Private WithEvents label18 As System.Windows.Forms.Label
    Private WithEvents label24 As System.Windows.Forms.Label
    Private WithEvents edDrugie_imie As System.Windows.Forms.TextBox
    Private WithEvents label22 As System.Windows.Forms.Label
    Private WithEvents label23 As System.Windows.Forms.Label
    Private WithEvents label15 As System.Windows.Forms.Label
    Private WithEvents label21 As System.Windows.Forms.Label
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents label14 As System.Windows.Forms.Label
    Private WithEvents cbRodzajDok As System.Windows.Forms.ComboBox
    Private WithEvents cbCudzoziemiec As System.Windows.Forms.ComboBox
    Private WithEvents label20 As System.Windows.Forms.Label
    Private WithEvents label19 As System.Windows.Forms.Label
    Private WithEvents cbStan_cywilny As System.Windows.Forms.ComboBox
    Private WithEvents label17 As System.Windows.Forms.Label
    Private WithEvents cbPlec As System.Windows.Forms.ComboBox
    Private WithEvents label16 As System.Windows.Forms.Label
    Private WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents ZapiszBtn As System.Windows.Forms.Button
    Private WithEvents cbZgodaPrzetwDanychMarket As System.Windows.Forms.CheckBox
    Private WithEvents cbZgodaPrzetwDanych As System.Windows.Forms.CheckBox
    Private WithEvents mmUwagi As System.Windows.Forms.RichTextBox
    Private WithEvents edPaszport As System.Windows.Forms.TextBox
    Private WithEvents edOrgan_wydajacy_DO As System.Windows.Forms.TextBox
    Private WithEvents label13 As System.Windows.Forms.Label
    Private WithEvents edSeria_i_nr_DO As System.Windows.Forms.TextBox
    Private WithEvents label12 As System.Windows.Forms.Label
    Private WithEvents edPESEL As System.Windows.Forms.TextBox
    Private WithEvents label11 As System.Windows.Forms.Label
    Private WithEvents edNIP As System.Windows.Forms.TextBox
    Private WithEvents label10 As System.Windows.Forms.Label
    Private WithEvents edMiejsce_urodzenia As System.Windows.Forms.TextBox
    Private WithEvents label9 As System.Windows.Forms.Label
    Private WithEvents edData_urodzenia As System.Windows.Forms.TextBox
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents edNazwisko_rodowe_matki As System.Windows.Forms.TextBox
    Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents edImie_matki As System.Windows.Forms.TextBox
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents edImie_ojca As System.Windows.Forms.TextBox
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents edNazwisko_rodowe As System.Windows.Forms.TextBox
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents label1 As System.Windows.Forms.Label
End Class
