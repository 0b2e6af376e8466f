' Records an employee's work-time events for the current day against a monthly work card, using
' R2PAPI table calls. Loading the form finds or creates the card for the current year and month,
' opens the time-record and schedule tables, and enables the registration buttons only when the
' time-record table opened and both employer parameters hold. Each button reads the last
' time-record row and uses its exit time GFWY and its REJESTR flag to decide whether the event
' fits: entry needs no open row, exit and business exit need an open row with REJESTR 0, and
' business return needs an open row with REJESTR 1. Every change is made while the card is in edit
' mode, and the card is posted last.
Imports System.Text

Public Class RejestracjaCzasuPracy
    ''' <summary>
    ''' Table handles returned by OpenTable; the load handler treats an EcpT of 0 as a failed open.
    ''' </summary>
    Private KartaPracyT As Integer
    Private EcpT As Integer
    Private HcpT As Integer
    ''' <summary>
    ''' Date parts captured once at load; every registration uses this day, and only the clock time
    ''' is taken when a button is clicked.
    ''' </summary>
    Private rok As Integer
    Private mies As Integer
    Private dzien As Integer
    ''' <summary>
    ''' Shared output buffer for string reads and error text; each result is taken with ToString
    ''' right after the call, before the next call reuses the buffer.
    ''' </summary>
    Private pca As StringBuilder
    Private mainForm As MainForm

    Public Sub New(ByVal form As MainForm)
        pca = New StringBuilder(16384)
        InitializeComponent()
        Me.mainForm = form
    End Sub

    Private Sub RejestracjaCzasuPracy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' bez sensu by bylo czytac caly plik ktorym wyslano nazwe pracownika - zrobiono to przed
        ' wywylaniem okna
        R2PAPI.GetTableFieldAsString(mainForm.PracT, "Nazwisko", pca)
        Dim Nazw As String = pca.ToString
        R2PAPI.GetTableFieldAsString(mainForm.PracT, "Imie", pca)
        Dim Imie As String = pca.ToString
        Me.Text = "REJESTRACJA CZASU PRACY - " & Nazw & " " & Imie

        ' inicjalizacja programu
        rok = Date.Now.Year
        mies = Date.Now.Month
        dzien = Date.Now.Day
        ' TimeSpan.ToString shows fractional seconds here until the first timer tick replaces the
        ' text.
        edCzas.Text = Date.Now.TimeOfDay.ToString

        KartaPracyT = R2PAPI.OpenTable("KARTA PRACY", False)
        ' The field list and the value array match by position, so the year goes to ROK and the
        ' month to MIESIAC; when no card exists, one is inserted, filled using the calendar name
        ' read from the employment table, and posted before it is read back below.
        If Not R2PAPI.TableLocate(KartaPracyT, "ROK;MIESIAC", New Integer() {Me.rok, Me.mies}, False) Then
            ' zakładam kartę pracy, jeśli nie istnieje
            R2PAPI.TableInsert(KartaPracyT)
            R2PAPI.SetTableFieldAsInteger(KartaPracyT, "ROK", Me.rok)
            R2PAPI.SetTableFieldAsInteger(KartaPracyT, "MIESIAC", Me.mies)
            ' tworzenie karty pracy
            R2PAPI.GetTableFieldAsString(mainForm.ZatrT, "Kalendarz", pca)
            R2PAPI.GetCalendarForKartaPracy(pca.ToString, Me.rok, Me.mies)
            R2PAPI.TablePost(KartaPracyT)
        End If
        ' Loads the month's card and the time records for today's day number, once the card is
        ' certain to exist.
        R2PAPI.GetKartaPracy(Me.rok, Me.mies, IntPtr.Zero)
        R2PAPI.GetECP(Me.dzien)

        ' The buttons stay disabled unless every check below passes; the clock timer starts only
        ' on that same path.
        gbRejestracjaCzasuPracy.Enabled = False

        EcpT = R2PAPI.OpenTable("EWIDENCJA CZASU PRACY", False)
        If EcpT = 0 Then
            R2PAPI.GetLastError(pca)
            MessageBox.Show(pca.ToString)
        ElseIf Not ( _
            R2PAPI.GetZatrIndParams("ECP") AndAlso _
            R2PAPI.GetZatrIndParams("RemoteRCP")) Then
            MessageBox.Show("Nie jest włączona opcja [] Ewidencja czasu pracy (godziny wejścia/wyjścia) lub [] Rejestracja zdalna (przy firmie lub przy dziale)")
        Else
            gbRejestracjaCzasuPracy.Enabled = True
            Me.HcpT = R2PAPI.OpenTable("HARMONOGRAM CZASU PRACY", False)
            R2PAPI.GetTableFieldAsString(Me.HcpT, "NAZWA", pca)
            gbRejestracjaCzasuPracy.Text = " Rejestracja na dzień: " & Date.Now.ToShortDateString & ", Harmonogram: " & pca.ToString & " "
            timer1.Enabled = True
        End If
    End Sub

    Private Sub timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer1.Tick
        ' The parts are not padded, so 9 h 5 min 3 s shows as "9:5:3".
        edCzas.Text = Date.Now.Hour.ToString & ":" & Date.Now.Minute.ToString & ":" & Date.Now.Second.ToString
    End Sub

    Private Sub btnWejscie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWejscie.Click
        ' Example: with dzien 5 taken at load and a click at 14:07:09, the stored time is day 5 of
        ' the loaded month at 14:07:09.
        Dim godzinaFull As DateTime = New Date(rok, mies, dzien, Date.Now.Hour, Date.Now.Minute, Date.Now.Second)
        R2PAPI.TableLast(EcpT)
        ' sprawdz czy jest juz [wejscie bez wyjscia]
        If Not (R2PAPI.TableRecordCount(EcpT) <> 0 AndAlso
                R2PAPI.GetTableFieldAsDate(EcpT, "GFWY").ToOADate() = 0) Then
            ' The card is put into edit mode first, so a failure stops before any time-record row
            ' is written.
            If Not R2PAPI.TableEdit(KartaPracyT) Then
                R2PAPI.GetLastError(pca)
                MessageBox.Show(pca.ToString)
            Else
                R2PAPI.TableInsert(EcpT)
                R2PAPI.SetTableFieldAsInteger(EcpT, "X_I_KARTY", R2PAPI.GetTableFieldAsInteger(KartaPracyT, "X_I"))
                R2PAPI.SetTableFieldAsInteger(EcpT, "DZIEN", Me.dzien)
                R2PAPI.SetTableFieldAsDate(EcpT, "GFWE", godzinaFull)
                ' Legenda: 1 - HARMONOGRAM, 0 - Nadgodziny
                R2PAPI.SetTableFieldAsInteger(EcpT, "RODZAJ", 1)
                ' Godziny rejestrowane normalnie (bez rejestracji sluzbowej)
                R2PAPI.SetTableFieldAsInteger(EcpT, "REJESTR", 0)
                R2PAPI.SetTableFieldAsString(EcpT, "NR_CZYTNIKA", "demo001")
                R2PAPI.TablePost(EcpT)
                ' Called only on entry, after the new row is posted and before the card is posted.
                R2PAPI.SetKPDay(1, dzien, 1, 2)
                R2PAPI.TablePost(KartaPracyT)
                MessageBox.Show("Wejście zostało zarejestrowane")
            End If
        Else
            MessageBox.Show("Nie można zarejestrować wejścia")
        End If

    End Sub

    Private Sub btnWyjscie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWyjscie.Click
        Dim godzinaFull As DateTime = New Date(rok, mies, dzien, Date.Now.Hour, Date.Now.Minute, Date.Now.Second)
        R2PAPI.TableLast(EcpT)
        ' sprawdz czy jest juz [wejscie bez wyjscia]
        If R2PAPI.TableRecordCount(EcpT) > 0 AndAlso
           R2PAPI.GetTableFieldAsInteger(EcpT, "REJESTR") = 0 AndAlso
           R2PAPI.GetTableFieldAsDate(EcpT, "GFWY").ToOADate() = 0 Then
            If Not R2PAPI.TableEdit(KartaPracyT) Then
                R2PAPI.GetLastError(pca)
                MessageBox.Show(pca.ToString)
            Else
                R2PAPI.TableEdit(EcpT)
                R2PAPI.SetTableFieldAsDate(EcpT, "GFWY", godzinaFull)
                R2PAPI.TablePost(EcpT)
                ' Recalculates the day after the exit time is posted, and before the card posting
                ' that ends the edit.
                R2PAPI.AnalyzeECP(dzien)
                R2PAPI.TablePost(KartaPracyT)
                MessageBox.Show("Wyjście zostało zarejestrowane")
            End If
        Else
            MessageBox.Show("Nie można zarejestrować wyjścia")
        End If

    End Sub

    Private Sub btnWyjscieSluzbowe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWyjscieSluzbowe.Click
        Dim godzinaFull As DateTime = New Date(rok, mies, dzien, Date.Now.Hour, Date.Now.Minute, Date.Now.Second)
        R2PAPI.TableLast(EcpT)
        ' sprawdz czy jest juz [wejscie bez wyjscia]
        If R2PAPI.TableRecordCount(EcpT) > 0 AndAlso
           R2PAPI.GetTableFieldAsInteger(EcpT, "REJESTR") = 0 AndAlso
           R2PAPI.GetTableFieldAsDate(EcpT, "GFWY").ToOADate() = 0 Then
            If Not R2PAPI.TableEdit(KartaPracyT) Then
                R2PAPI.GetLastError(pca)
                MessageBox.Show(pca.ToString)
            Else
                ' zakonczenie podstawowej (ordynarej) pracy
                R2PAPI.TableEdit(EcpT)
                ' The open normal row ends and the business row begins at the same godzinaFull,
                ' leaving no gap between them; AnalyzeECP runs on the day before the new open row
                ' is inserted.
                R2PAPI.SetTableFieldAsDate(EcpT, "GFWY", godzinaFull)
                R2PAPI.TablePost(EcpT)
                ' przliczenie na nowo (nadgodziny, kary porzadkowe itp..) 
                R2PAPI.AnalyzeECP(dzien)

                ' rejestracja wyjscia sluzbowego
                R2PAPI.TableInsert(EcpT)
                R2PAPI.SetTableFieldAsInteger(EcpT, "X_I_KARTY", R2PAPI.GetTableFieldAsInteger(KartaPracyT, "X_I"))
                R2PAPI.SetTableFieldAsInteger(EcpT, "DZIEN", Me.dzien)
                R2PAPI.SetTableFieldAsDate(EcpT, "GFWE", godzinaFull)
                ' Legenda: 1 - HARMONOGRAM, 0 - Nadgodziny
                R2PAPI.SetTableFieldAsInteger(EcpT, "RODZAJ", 1)
                ' Godziny rejestrowane sluzbowo
                R2PAPI.SetTableFieldAsInteger(EcpT, "REJESTR", 1)
                R2PAPI.SetTableFieldAsString(EcpT, "NR_CZYTNIKA", "demo001")
                R2PAPI.TablePost(EcpT)
                R2PAPI.TablePost(KartaPracyT)
                MessageBox.Show("Wyjście służbowe zostało zarejestrowane")
            End If
        Else
            MessageBox.Show("Nie można zarejestrować wyjścia służbowego")
        End If
    End Sub

    Private Sub btnPowrotSluzbowy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPowrotSluzbowy.Click
        Dim godzinaFull As DateTime = New Date(rok, mies, dzien, Date.Now.Hour, Date.Now.Minute, Date.Now.Second)
        R2PAPI.TableLast(EcpT)
        ' sprawdz czy jest juz [wyjscie sluzbowe]
        If R2PAPI.TableRecordCount(EcpT) > 0 AndAlso
           R2PAPI.GetTableFieldAsInteger(EcpT, "REJESTR") = 1 AndAlso
           R2PAPI.GetTableFieldAsDate(EcpT, "GFWY").ToOADate() = 0 Then
            If Not R2PAPI.TableEdit(KartaPracyT) Then
                R2PAPI.GetLastError(pca)
                MessageBox.Show(pca.ToString)
            Else
                ' zakonczenie wyjscia sluzbowego
                R2PAPI.TableEdit(EcpT)
                R2PAPI.SetTableFieldAsDate(EcpT, "GFWY", godzinaFull)
                R2PAPI.TablePost(EcpT)
                ' przliczenie na nowo (nadgodziny, kary porzadkowe itp..) 
                R2PAPI.AnalyzeECP(dzien)

                ' rejestracja powrotu sluzbowgo
                R2PAPI.TableInsert(EcpT)
                R2PAPI.SetTableFieldAsInteger(EcpT, "X_I_KARTY", R2PAPI.GetTableFieldAsInteger(KartaPracyT, "X_I"))
                R2PAPI.SetTableFieldAsInteger(EcpT, "DZIEN", Me.dzien)
                R2PAPI.SetTableFieldAsDate(EcpT, "GFWE", godzinaFull)
                ' Legenda: 1 - HARMONOGRAM, 0 - Nadgodziny
                R2PAPI.SetTableFieldAsInteger(EcpT, "RODZAJ", 1)
                ' Godziny rejestrowane normalnie 
                R2PAPI.SetTableFieldAsInteger(EcpT, "REJESTR", 0)
                R2PAPI.SetTableFieldAsString(EcpT, "NR_CZYTNIKA", "demo001")
                R2PAPI.TablePost(EcpT)
                R2PAPI.TablePost(KartaPracyT)
                MessageBox.Show("Powrót służbowy został zarejestrowany")
            End If
        Else
            MessageBox.Show("Nie można zarejestrować powrotu służbowego")
        End If
    End Sub

End Class
