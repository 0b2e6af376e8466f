Imports RPlatnikAPI

''' <summary>
''' The program of RPlatnikAPI: the main form, and the two dialogs as it opens them, each test on a fresh
''' copy of the sample folder.
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance per test, so each test has its own folder copy, form and Boxes.
    ''' </summary>
    Private ReadOnly dir As String = Sample.Copy()
    Private ReadOnly main As New MainForm
    Private ReadOnly boxes As New Boxes

    Public Sub New()
        ' Show runs MainForm_Load first, so the path set next replaces the default that Load
        ' writes.
        main.Show()
        Boxes.Find(main, "edPath").Text = dir
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Boxes goes first, so its timer is stopped before the form closes and the folder is
        ' removed.
        boxes.Dispose()
        main.Close()
        Directory.Delete(dir, True)
    End Sub

    Private Shared Function Text(f As Form, name As String) As String
        Return Boxes.Find(f, name).Text
    End Function

    ''' <summary>Rows of a table for employee 04; the ECP table is the one of today's card.</summary>
    Private Function Count(table As String) As Integer
        ' This opens its own session with the same steps as Polacz but no checks. It then selects
        ' today's card and day as RejestracjaCzasuPracy_Load does, and ends as each click does.
        R2PAPI.ConnectBin(dir)
        R2PAPI.LoginUser("ADMIN", "")
        R2PAPI.ConnectDaneX(1)
        R2PAPI.TableLocate(R2PAPI.OpenTable("PRACOWNICY"), "Identyfikator", "04")
        R2PAPI.GetKartaPracy(Date.Now.Year, Date.Now.Month, IntPtr.Zero)
        R2PAPI.GetECP(Date.Now.Day)
        Count = R2PAPI.TableRecordCount(R2PAPI.OpenTable(table))
        R2PAPI.LogoffUser("")
        R2PAPI.CloseAllTables()
    End Function

    <Fact>
    Public Sub MainFormOpensDialogs()
        Dim titles As New List(Of String)
        ' Each queued action answers one dialog, in the order the clicks open them.
        boxes.Dialogs.Enqueue(Sub(d) titles.Add(d.Text))
        boxes.Dialogs.Enqueue(Sub(d) titles.Add(d.Text))
        Assert.Equal("", boxes.Click(main, "btnDanePersonalne"))
        Assert.Equal("", boxes.Click(main, "btnRejestracja"))
        Assert.Equal({"DANE PERSONALNE - Kowalski Jan", "REJESTRACJA CZASU PRACY - Kowalski Jan"}, titles)
        Boxes.Find(main, "edIdentyfikator").Text = "99"
        ' An unknown identifier fails at TableLocate, so no dialog opens and none of the queue is
        ' used.
        Assert.Equal("Nie można zlokalizować pracownika", boxes.Click(main, "btnDanePersonalne"))
        Boxes.Find(main, "edNrFirmy").Text = "7"
        ' The identifier is still 99, but Polacz checks the company first, so only the company
        ' message appears.
        Assert.Equal("Nie ma firmy o numerze 7", boxes.Click(main, "btnRejestracja"))
    End Sub

    <Fact>
    Public Sub PersonalData()
        Dim saved As String = Nothing, refused As String = Nothing, badDate As String = Nothing, values As String = Nothing
        boxes.Dialogs.Enqueue(
            Sub(d)
                Assert.Equal("44051401359", Text(d, "edPESEL"))
                Assert.Equal("mężczyzna", Text(d, "cbPlec"))
                Assert.Equal("mężatka/żonaty", Text(d, "cbStan_cywilny"))
                Assert.Equal(New Date(1944, 5, 14).ToShortDateString(), Text(d, "edData_urodzenia"))
                Assert.Equal("Kraków", Text(d, "edMiejsce_urodzenia"))
                Boxes.Find(d, "edMiejsce_urodzenia").Text = "Wrocław"
                ' The fourth dialog reads this choice back as its text.
                CType(Boxes.Find(d, "cbStan_cywilny"), ComboBox).SelectedIndex = 3
                saved = boxes.Click(d, "ZapiszBtn")
            End Sub)
        boxes.Dialogs.Enqueue(
            Sub(d)
                ' The fourth dialog still shows Wrocław and the old PESEL, so the refused save
                ' wrote neither field.
                Boxes.Find(d, "edPESEL").Text = "44051401358"
                Boxes.Find(d, "edMiejsce_urodzenia").Text = "Gdynia"
                refused = boxes.Click(d, "ZapiszBtn")
            End Sub)
        boxes.Dialogs.Enqueue(
            Sub(d)
                Boxes.Find(d, "edData_urodzenia").Text = ""
                badDate = boxes.Click(d, "ZapiszBtn")
            End Sub)
        boxes.Dialogs.Enqueue(Sub(d) values = Text(d, "edMiejsce_urodzenia") & " " & Text(d, "cbStan_cywilny") & " " & Text(d, "edPESEL"))
        boxes.Click(main, "btnDanePersonalne")
        Assert.Equal("Dane personalne zostały zapisane", saved)
        boxes.Click(main, "btnDanePersonalne")
        Assert.Equal("Nieprawidłowy numer PESEL: 44051401358", refused)
        boxes.Click(main, "btnDanePersonalne")
        ' The expected text is taken from Date.Parse itself, because the exception message depends
        ' on the UI culture.
        Assert.Equal(Assert.Throws(Of FormatException)(Function() Date.Parse("")).Message, badDate)
        boxes.Click(main, "btnDanePersonalne")
        Assert.Equal("Wrocław rozwiedziona/rozwiedziony 44051401359", values)
    End Sub

    <Fact>
    Public Sub TimeRegistration()
        Dim said As New List(Of String)
        ' Exit, business exit and business return fail while no entry is open. After that, each
        ' refused click meets the last ECP row in the wrong state for it.
        Dim steps As String() = {"btnWyjscie", "btnWyjscieSluzbowe", "btnPowrotSluzbowy", "btnWejscie", "btnWejscie",
                                 "btnPowrotSluzbowy", "btnWyjscieSluzbowe", "btnWyjscie", "btnWyjscieSluzbowe", "btnWejscie",
                                 "btnPowrotSluzbowy", "btnWyjscie", "btnWyjscie"}
        ' All thirteen clicks run inside the first dialog. The second opening finds the card
        ' already there and only checks that the buttons are enabled again.
        boxes.Dialogs.Enqueue(Sub(d) said.AddRange(steps.Select(Function(b) boxes.Click(d, b))))
        boxes.Dialogs.Enqueue(Sub(d) Assert.True(Boxes.Find(d, "btnWejscie").Enabled))
        boxes.Click(main, "btnRejestracja")
        Assert.Equal({"Nie można zarejestrować wyjścia", "Nie można zarejestrować wyjścia służbowego",
                      "Nie można zarejestrować powrotu służbowego", "Wejście zostało zarejestrowane",
                      "Nie można zarejestrować wejścia", "Nie można zarejestrować powrotu służbowego",
                      "Wyjście służbowe zostało zarejestrowane", "Nie można zarejestrować wyjścia",
                      "Nie można zarejestrować wyjścia służbowego", "Nie można zarejestrować wejścia",
                      "Powrót służbowy został zarejestrowany", "Wyjście zostało zarejestrowane",
                      "Nie można zarejestrować wyjścia"}, said)
        boxes.Click(main, "btnRejestracja")
        Assert.Equal(1, Count("KARTA PRACY"))
        ' The three ECP rows are the entry, the business trip and the return, the last one closed
        ' by the plain exit.
        Assert.Equal(3, Count("EWIDENCJA CZASU PRACY"))
    End Sub

    <Fact>
    Public Sub TimeRegistrationWithOptionOff()
        Dim enabled As Boolean = True
        boxes.Dialogs.Enqueue(Sub(d) enabled = Boxes.Find(d, "btnWejscie").Enabled OrElse Boxes.Find(d, "btnWyjscie").Enabled)
        Boxes.Find(main, "edIdentyfikator").Text = "05"
        ' Employee 05 lacks at least one of the two options, so Load shows this message and leaves
        ' both buttons disabled.
        Assert.Equal("Nie jest włączona opcja [] Ewidencja czasu pracy (godziny wejścia/wyjścia) lub [] Rejestracja zdalna (przy firmie lub przy dziale)",
                     boxes.Click(main, "btnRejestracja"))
        Assert.False(enabled)
    End Sub
End Class
