Imports RPlatnikAPI
Imports RPlatnikMacros

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' App's Macros (RPlatnikMacros, Visual Basic, on the R2PAPI of RPlatnikAPI) as its MainForm calls
''' it, each test on a fresh copy of the sample folder.
''' </summary>
Public Class MacrosTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so these initializers run per test
    ''' and every test writes only to its own copy of the folder.
    ''' </summary>
    Private ReadOnly dir As String = Sample.Copy()
    ''' <summary>
    ''' One Macros object serves the whole test. Dispose calls FinalizeAll on it whether or not the
    ''' test connected, the same way each MainForm handler ends.
    ''' </summary>
    Private ReadOnly rp As New Macros
    ''' <summary>
    ''' One buffer receives every message. Each assertion reads it right after the call that filled
    ''' it.
    ''' </summary>
    Private ReadOnly sb As New StringBuilder(16384)

    Public Sub Dispose() Implements IDisposable.Dispose
        ' FinalizeAll ends the session on the copied folder before that folder is deleted.
        rp.FinalizeAll()
        Directory.Delete(dir, True)
    End Sub

    Private Sub Locate04()
        ' The buffer text is the assertion message, so a failed connect or locate reports the
        ' library's reason instead of a bare False.
        Assert.True(rp.InitializeAll(dir, "ADMIN", "", "1", sb), sb.ToString)
        ' Surname and first name are empty, so the employee is found by identifier alone.
        Assert.True(rp.LocatePrac("", "", "04", sb), sb.ToString)
    End Sub

    ''' <summary>The rows of the employee's leave card, as "STATUS:Od-Do" in order.</summary>
    Private Function Rows() As String
        Dim t As Integer = R2PAPI.OpenTable("KARTA URLOPOWA", False)
        Dim s As String = ""
        R2PAPI.TableFirst(t)
        ' The record count is checked first, so an empty table yields an empty string without
        ' reading any field. DeleteRequest relies on that.
        While R2PAPI.TableRecordCount(t) > 0 AndAlso Not R2PAPI.TableEOF(t)
            ' Each row becomes STATUS:Od-Do with both dates as yyyy-MM-dd, followed by a space
            ' that Trim removes after the last row.
            s &= R2PAPI.GetTableFieldAsInteger(t, "STATUS") & ":" & R2PAPI.GetTableFieldAsDate(t, "Od").ToString("yyyy-MM-dd") &
                 "-" & R2PAPI.GetTableFieldAsDate(t, "Do").ToString("yyyy-MM-dd") & " "
            R2PAPI.TableNext(t)
        End While
        Return s.Trim()
    End Function

    <Fact>
    Public Sub CheckConnection()
        Assert.True(rp.InitializeAll(dir, "ADMIN", "", "1", sb))
        ' On success the buffer is not empty; it names the company it connected to.
        Assert.Equal("Podłączyłeś się do firmy: Przykładowa Spółka z o.o.", sb.ToString)
    End Sub

    <Fact>
    Public Sub CheckConnectionErrors()
        ' The four failures are a missing folder, a wrong password, a non-numeric company number
        ' and a number absent from the sample. Each one has its own message.
        Assert.False(rp.InitializeAll(dir & "brak/", "ADMIN", "", "1", sb))
        Assert.StartsWith("Nie można połączyć się z bazą", sb.ToString)
        Assert.False(rp.InitializeAll(dir, "KADRY", "zle", "1", sb))
        Assert.Equal("Nieprawidłowa nazwa użytkownika lub hasło", sb.ToString)
        Assert.False(rp.InitializeAll(dir, "ADMIN", "", "x1", sb))
        Assert.Equal("Nieprawidłowy numer firmy", sb.ToString)
        Assert.False(rp.InitializeAll(dir, "ADMIN", "", "7", sb))
        Assert.Equal("Nie ma firmy o numerze 7", sb.ToString)
    End Sub

    <Fact>
    Public Sub LocateEmployee()
        Assert.True(rp.InitializeAll(dir, "ADMIN", "", "1", sb))
        Assert.True(rp.LocatePrac("Kowalski", "Jan", "04", sb))
        ' The message adds the identifier in parentheses and the employment in brackets.
        Assert.Equal("Zlokalizowałeś pracownika: Kowalski Jan (04) [Umowa o pracę na czas nieokreślony]", sb.ToString)
    End Sub

    <Fact>
    Public Sub LocateEmployeeErrors()
        Assert.True(rp.InitializeAll(dir, "ADMIN", "", "1", sb))
        Assert.False(rp.LocatePrac("", "Jan", "", sb))
        Assert.Equal("Podaj nazwisko i imię pracownika lub jego identyfikator", sb.ToString)
        Assert.False(rp.LocatePrac("O'Brien", "Jan", "", sb))
        Assert.Equal("Nie można zlokalizować pracownika", sb.ToString)
        ' A name pair matching more than one employee gets a different message from a name
        ' matching none.
        Assert.False(rp.LocatePrac("Nowak", "Anna", "", sb))
        Assert.Equal("Nie można jednoznacznie zidentyfikować pracownika", sb.ToString)
    End Sub

    <Fact>
    Public Sub EnterRequest()
        Locate04()
        Assert.True(rp.InsertWniosek(#3/1/2027#, #3/5/2027#, 0, sb))
        Assert.Equal("Wniosek został zapisany", sb.ToString)
        ' The new row has status 1 although leave type 0 was passed.
        Assert.Equal("1:2027-03-01-2027-03-05", Rows())
    End Sub

    <Fact>
    Public Sub EnterRequestRefused()
        Locate04()
        Assert.True(rp.InsertWniosek(#3/1/2027#, #3/19/2027#, 0, sb))
        ' The balance is in days and hours, 11 days of 8 hours being 88 hours.
        Assert.False(rp.InsertWniosek(#4/1/2027#, #4/20/2027#, 0, sb))
        Assert.Equal("Wniosek nie został zapisany, gdyż przekroczony został limit urlopu. W roku 2027 pozostało do wykorzystania: 11 dni 0 godz. (88 godzin).", sb.ToString)
        Assert.False(rp.InsertWniosek(#3/5/2027#, #3/1/2027#, 0, sb))
        Assert.Equal("Data zakończenia nie może być wcześniejsza niż data rozpoczęcia", sb.ToString)
        ' Only the first request remains, so the two refused calls wrote no rows.
        Assert.Equal("1:2027-03-01-2027-03-19", Rows())
    End Sub

    <Fact>
    Public Sub DeleteRequest()
        Locate04()
        rp.InsertWniosek(#3/1/2027#, #3/5/2027#, 0, sb)
        rp.InsertWniosek(#12/28/2026#, #1/5/2027#, 0, sb)
        ' A request crossing the year end is stored as two rows split at the year boundary.
        Assert.Equal("1:2027-03-01-2027-03-05 1:2026-12-28-2026-12-31 1:2027-01-01-2027-01-05", Rows())
        ' Deleting with the full range as entered removes both of its rows in one call.
        Assert.True(rp.ZmienWniosek(0, #12/28/2026#, #1/5/2027#, 0, sb))
        Assert.Equal("Wniosek został skasowany", sb.ToString)
        Assert.True(rp.ZmienWniosek(0, #3/1/2027#, #3/5/2027#, 0, sb))
        Assert.Equal("", Rows())
    End Sub

    <Fact>
    Public Sub RequestWithoutLeaveType()
        Using main As New RPlatnikMacros.MainForm, boxes As New Boxes
            main.Show()
            Boxes.Find(main, "edPath").Text = dir
            Boxes.Find(main, "cbRodzajUrlopu").Text = ""
            ' The form's own default user and company are used, and only one message appears. So
            ' connecting and locating succeed, and only the empty leave type is refused, on each
            ' of the three buttons.
            Assert.Equal("Nieprawidłowy rodzaj urlopu", boxes.Click(main, "btnInsertWniosek"))
            Assert.Equal("Nieprawidłowy rodzaj urlopu", boxes.Click(main, "btnDeleteWniosek"))
            Assert.Equal("Nieprawidłowy rodzaj urlopu", boxes.Click(main, "btnAcceptWniosek"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRequestErrors()
        Locate04()
        rp.InsertWniosek(#3/1/2027#, #3/5/2027#, 0, sb)
        rp.InsertWniosek(#3/8/2027#, #3/12/2027#, 0, sb)
        rp.InsertWniosek(#12/28/2026#, #1/5/2027#, 0, sb)
        ' A range starting inside a request, not at its start, finds no row.
        Assert.False(rp.ZmienWniosek(0, #3/2/2027#, #3/5/2027#, 0, sb))
        Assert.StartsWith("Nie znaleziono rekordu", sb.ToString)
        ' A range covering two separate requests matches neither.
        Assert.False(rp.ZmienWniosek(0, #3/1/2027#, #3/12/2027#, 0, sb))
        Assert.Equal("Podany okres nie pokrywa się o okresem wniosku", sb.ToString)
        ' Part of the year-end request is refused; it must be given whole.
        Assert.False(rp.ZmienWniosek(0, #12/28/2026#, #1/4/2027#, 0, sb))
        Assert.Equal("Podany okres nie pokrywa się o okresem wniosku", sb.ToString)
        Assert.False(rp.ZmienWniosek(0, #12/28/2026#, #1/5/2027#, 2, sb))
        Assert.Equal("Można kasować tylko wniosek tego samego rodzaju urlopu", sb.ToString)
        ' An accepted request can no longer be deleted.
        rp.ZmienWniosek(1, #3/1/2027#, #3/5/2027#, 0, sb)
        Assert.False(rp.ZmienWniosek(0, #3/1/2027#, #3/5/2027#, 0, sb))
        Assert.Equal("Można kasować tylko wniosek planowany", sb.ToString)
    End Sub

    <Fact>
    Public Sub ApproveAndRejectRequest()
        Locate04()
        rp.InsertWniosek(#3/1/2027#, #3/5/2027#, 0, sb)
        rp.InsertWniosek(#12/28/2026#, #1/5/2027#, 0, sb)
        Assert.True(rp.ZmienWniosek(1, #12/28/2026#, #1/5/2027#, 0, sb))
        Assert.Equal("Wniosek został zaakceptowany", sb.ToString)
        Assert.True(rp.ZmienWniosek(2, #3/1/2027#, #3/5/2027#, 0, sb))
        Assert.Equal("Wniosek został odrzucony", sb.ToString)
        ' Accepting sets status 0 on both year-end rows, and rejecting sets status 2.
        Assert.Equal("2:2027-03-01-2027-03-05 0:2026-12-28-2026-12-31 0:2027-01-01-2027-01-05", Rows())
    End Sub
End Class
