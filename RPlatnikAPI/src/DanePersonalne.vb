Imports System.Text

''' <summary>
''' Dialog that shows one employee's row from the "DANE PERSONALNE" table and writes the edited
''' values back when Zapisz is clicked.
''' </summary>
Public Class DanePersonalne

    Private DanePersonalneT As Integer
    ''' <summary>
    ''' One shared output buffer for every R2PAPI call that returns text. Read it with ToString
    ''' right after each call, because the next call reuses it.
    ''' </summary>
    Private pca As New StringBuilder(16384)

    Private mainForm As MainForm


    ''' <summary>
    ''' The main form is kept so Load can read the employee's name from its PracT table.
    ''' </summary>
    Public Sub New(ByVal form As MainForm)
        ' Initialize components
        InitializeComponent()

        mainForm = form
    End Sub


    Private Sub DanePersonalne_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim nazwiskoS As String
        Dim imieS As String

        'Nazwisko pracownika
        R2PAPI.GetTableFieldAsString(mainForm.PracT, "Nazwisko", pca)
        nazwiskoS = pca.ToString()
        'Imie pracownika 
        R2PAPI.GetTableFieldAsString(mainForm.PracT, "Imie", pca)
        imieS = pca.ToString()

        ' Title example: Nazwisko "Kowal" and Imie "Jan" give "DANE PERSONALNE - Kowal Jan".
        Text = "DANE PERSONALNE - " + nazwiskoS + " " + imieS

        'Otwarcie tabeli DANE PERSONALNE
        DanePersonalneT = R2PAPI.OpenTable("DANE PERSONALNE", False)

        'Uzupelnienie danych w combo boxach

        'Cb Plec
        R2PAPI.GetTableFieldStrings(DanePersonalneT, "Plec", pca)
        ' The list comes back as one string with items separated by Chr(13). The item's position
        ' is what gets stored, so the item order must match the integer codes in the field.
        cbPlec.Items.AddRange(pca.ToString().Split(ControlChars.Cr))

        'Cb Stan_cywilny 
        R2PAPI.GetTableFieldStrings(DanePersonalneT, "Stan_cywilny", pca)
        ' Like Plec, the position of each item is the stored Stan_cywilny value.
        cbStan_cywilny.Items.AddRange(pca.ToString().Split(ControlChars.Cr))

        'Cb Cudzoziemiec 
        R2PAPI.GetTableFieldStrings(DanePersonalneT, "Cudzoziemiec", pca)
        cbCudzoziemiec.Items.AddRange(pca.ToString().Split(ControlChars.Cr))

        'Cb Rodzaj dokumemtu
        R2PAPI.GetTableFieldStrings(DanePersonalneT, "RodzajDok", pca)
        ' All four lists must be filled before the SelectedIndex assignments below. An index
        ' beyond the item count raises ArgumentOutOfRangeException.
        cbRodzajDok.Items.AddRange(pca.ToString().Split(ControlChars.Cr))


        'Wypelnienie danych do controls


        'Cb Plec
        cbPlec.SelectedIndex = R2PAPI.GetTableFieldAsInteger(DanePersonalneT, "Plec")
        'Ed drugie imie
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "Drugie_imie", pca)
        ' The Drugie_imie field value is copied out of the shared buffer before the next field
        ' read overwrites it.
        edDrugie_imie.Text = pca.ToString()
        'Ed nazwisko rodowe
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "Nazwisko_rodowe", pca)
        edNazwisko_rodowe.Text = pca.ToString()
        'Ed imie ojca
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "Imie_ojca", pca)
        edImie_ojca.Text = pca.ToString()
        'Ed imie matki
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "Imie_matki", pca)
        edImie_matki.Text = pca.ToString()
        'Ed nazw. rodowe matki
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "Nazwisko_rodowe_matki", pca)
        edNazwisko_rodowe_matki.Text = pca.ToString()
        'Ed data urodzenia
        edData_urodzenia.Text = R2PAPI.GetTableFieldAsDate(DanePersonalneT, "Data_urodzenia").ToShortDateString()
        'Ed miejsce urodzenia
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "Miejsce_urodzenia", pca)
        edMiejsce_urodzenia.Text = pca.ToString()
        'Ed NIP
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "NIP", pca)
        edNIP.Text = pca.ToString()
        'Ed PESEL
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "PESEL", pca)
        edPESEL.Text = pca.ToString()
        'Ed Seria i nr DO
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "Seria_i_nr_DO", pca)
        edSeria_i_nr_DO.Text = pca.ToString()
        'Ed Organ wydajacy DO
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "Organ_wydajacy_DO", pca)
        edOrgan_wydajacy_DO.Text = pca.ToString()
        'Ed Paszport 
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "Paszport", pca)
        edPaszport.Text = pca.ToString()
        'Ed Narodowosc
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "Narodowosc", pca)
        edNarodowosc.Text = pca.ToString()
        'Ed Obywatelstwo
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "Obywatelstwo", pca)
        edObywatelstwo.Text = pca.ToString()
        'Cb Stan cywilny
        cbStan_cywilny.SelectedIndex = R2PAPI.GetTableFieldAsInteger(DanePersonalneT, "Stan_cywilny")
        'Cb Cudzoziemiec
        cbCudzoziemiec.SelectedIndex = R2PAPI.GetTableFieldAsInteger(DanePersonalneT, "Cudzoziemiec")
        'Ed Numer dokumentu lub NIP
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "NrDokNIP", pca)
        edNrDokNIP.Text = pca.ToString()
        'Cb Rodzaj dokumentu
        cbRodzajDok.SelectedIndex = R2PAPI.GetTableFieldAsInteger(DanePersonalneT, "RodzajDok")
        'Mm Uwagi
        R2PAPI.GetTableFieldAsString(DanePersonalneT, "Uwagi", pca)
        mmUwagi.Text = pca.ToString()
        'Cb Zgoda na przetwarzanie danych osobowych
        cbZgodaPrzetwDanych.Checked = R2PAPI.GetTableFieldAsBoolean(DanePersonalneT, "ZgodaPrzetwDanych")
        'Cb Zgoda na przetwarzanie danych osobowych w celach marketingowych
        cbZgodaPrzetwDanychMarket.Checked = R2PAPI.GetTableFieldAsBoolean(DanePersonalneT, "ZgodaPrzetwDanychMarket")

        'Data wydania DO
        edData_wyd_DO.Text = R2PAPI.GetTableFieldAsDate(DanePersonalneT, "Data_wyd_DO").ToShortDateString()

        'Data waznosci DO
        edData_wazn_DO.Text = R2PAPI.GetTableFieldAsDate(DanePersonalneT, "Data_wazn_DO").ToShortDateString()
        'Data wydania paszport
        edData_wyd_P.Text = R2PAPI.GetTableFieldAsDate(DanePersonalneT, "Data_wyd_P").ToShortDateString()
        'Data waznosci paszport
        edData_wazn_p.Text = R2PAPI.GetTableFieldAsDate(DanePersonalneT, "Data_wazn_p").ToShortDateString()
    End Sub


    'Zapisanie danych personalnych
    Private Sub ZapiszBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ZapiszBtn.Click

        'Ustawienie tabeli na stan edycji
        If R2PAPI.TableEdit(DanePersonalneT) = False Then
            ' ZapiszBtn has DialogResult OK, so a modal dialog still closes after this handler
            ' returns, even on the failure paths.
            R2PAPI.GetLastError(pca)
            MessageBox.Show(pca.ToString())
            Exit Sub
        End If

        'Nową bądź zmodyfikowaną wartość należy umieścić w odpowienim polu  rekordu przy pomocy jednej z funkcji SetTableFieldAsXXX, gdzie XXX należy zastąpić odpowiednim cyratem zależnie od ypu pola. Dla pola znakowego należy użyć funkcji SetTableFieldAsString, dla całkowitego  SetTableFieldAsInteger dla loginego SetTableFieldAsBoolean, dla daty i czasu SetTableFieldAsDate .

        Try
            'Cb Plec
            R2PAPI.SetTableFieldAsInteger(DanePersonalneT, "Plec", cbPlec.SelectedIndex)
            'Ed drugie imie
            R2PAPI.SetTableFieldAsString(DanePersonalneT, "Drugie_imie", edDrugie_imie.Text)
            'Ed nazwisko rodowe
            R2PAPI.SetTableFieldAsString(DanePersonalneT, "Nazwisko_rodowe", edNazwisko_rodowe.Text)
            'Ed imie ojca
            R2PAPI.SetTableFieldAsString(DanePersonalneT, "Imie_ojca", edImie_ojca.Text)
            'Ed imie matki
            R2PAPI.SetTableFieldAsString(DanePersonalneT, "Imie_matki", edImie_matki.Text)
            'Ed nazw. rodowe matki
            R2PAPI.SetTableFieldAsString(DanePersonalneT, "Nazwisko_rodowe_matki", edNazwisko_rodowe_matki.Text)
            'Ed data urodzenia
            R2PAPI.SetTableFieldAsDate(DanePersonalneT, "Data_urodzenia", DateTime.Parse(edData_urodzenia.Text))
            'Ed miejsce urodzenia
            R2PAPI.SetTableFieldAsString(DanePersonalneT, "Miejsce_urodzenia", edMiejsce_urodzenia.Text)
            'Ed NIP
            R2PAPI.SetTableFieldAsString(DanePersonalneT, "NIP", edNIP.Text)

            'Ed PESEL
            If R2PAPI.SetTableFieldAsString(DanePersonalneT, "PESEL", edPESEL.Text) = False Then

                ' PESEL is the only setter whose result is checked. Cancelling drops the values
                ' already set in this edit, so no partial record stays pending.
                R2PAPI.GetLastError(pca)
                MessageBox.Show(pca.ToString())
                R2PAPI.TableCancel(DanePersonalneT)
                Exit Sub
            End If

            'Ed Seria i nr DO
            R2PAPI.SetTableFieldAsString(DanePersonalneT, "Seria_i_nr_DO", edSeria_i_nr_DO.Text)
            'Ed Organ wydajacy DO
            R2PAPI.SetTableFieldAsString(DanePersonalneT, "Organ_wydajacy_DO", edOrgan_wydajacy_DO.Text)
            'Ed Paszport 
            R2PAPI.SetTableFieldAsString(DanePersonalneT, "Paszport", edPaszport.Text)
            'Ed Narodowosc
            R2PAPI.SetTableFieldAsString(DanePersonalneT, "Narodowosc", edNarodowosc.Text)
            'Ed Obywatelstwo
            R2PAPI.SetTableFieldAsString(DanePersonalneT, "Obywatelstwo", edObywatelstwo.Text)
            'Cb Stan cywilny
            R2PAPI.SetTableFieldAsInteger(DanePersonalneT, "Stan_cywilny", cbStan_cywilny.SelectedIndex)
            'Cb Cudzoziemiec
            R2PAPI.SetTableFieldAsInteger(DanePersonalneT, "Cudzoziemiec", cbCudzoziemiec.SelectedIndex)
            'Ed Numer dokumentu lub NIP
            R2PAPI.SetTableFieldAsString(DanePersonalneT, "NrDokNIP", edNrDokNIP.Text)
            'Cb Rodzaj dokumentu
            R2PAPI.SetTableFieldAsInteger(DanePersonalneT, "RodzajDok", cbRodzajDok.SelectedIndex)
            'Mm Uwagi
            R2PAPI.SetTableFieldAsString(DanePersonalneT, "Uwagi", mmUwagi.Text)
            'Cb Zgoda na przetwarzanie danych osobowych
            R2PAPI.SetTableFieldAsBoolean(DanePersonalneT, "ZgodaPrzetwDanych", cbZgodaPrzetwDanych.Checked)
            'Cb Zgoda na przetwarzanie danych osobowych w celach marketingowych
            R2PAPI.SetTableFieldAsBoolean(DanePersonalneT, "ZgodaPrzetwDanychMarket", cbZgodaPrzetwDanychMarket.Checked)

            'Data wydania DO
            R2PAPI.SetTableFieldAsDate(DanePersonalneT, "Data_wyd_DO", DateTime.Parse(edData_wyd_DO.Text))
            'Data waznosci DO
            R2PAPI.SetTableFieldAsDate(DanePersonalneT, "Data_wazn_DO", DateTime.Parse(edData_wazn_DO.Text))
            'Data wydania paszport
            R2PAPI.SetTableFieldAsDate(DanePersonalneT, "Data_wyd_P", DateTime.Parse(edData_wyd_P.Text))
            'Data waznosci paszport
            R2PAPI.SetTableFieldAsDate(DanePersonalneT, "Data_wazn_p", DateTime.Parse(edData_wazn_p.Text))
        Catch ex As FormatException
            ' Empty or unparsable date text: the edit is cancelled, so no partial record stays
            ' pending.
            MessageBox.Show(ex.Message)
            R2PAPI.TableCancel(DanePersonalneT)
            Exit Sub
        End Try

        ' Dates are written back with DateTime.Parse in the current culture, matching the
        ' ToShortDateString format used on load. Empty or unparsable date text is refused above.
        If R2PAPI.TablePost(DanePersonalneT) = False Then
            R2PAPI.GetLastError(pca)
            MessageBox.Show(pca.ToString())
            ' A failed post is cancelled so the table leaves edit state with none of this dialog's
            ' values applied.
            R2PAPI.TableCancel(DanePersonalneT)
            Exit Sub

        End If

        ' This message is shown only after TablePost has succeeded.
        MessageBox.Show("Dane personalne zostały zapisane")
    End Sub

End Class
