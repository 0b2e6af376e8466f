' Manages leave requests for one employee through the imported R2PAPI table calls, reporting each
' outcome as text in the caller's Komunikat builder. InitializeAll connects, logs in, opens a
' company and reads its name. LocatePrac filters the employee table down to a single person.
' InsertWniosek and ZmienWniosek add, delete or re-status records in the leave card table.
' FinalizeAll logs off and closes every table. Each public method clears Komunikat first and
' returns False with a message on any failure.
Imports RPlatnikAPI.R2PAPI

Namespace RPlatnikMacros
Public Class Macros

    ''' <summary>
    ''' Shared buffer that every API call returning text fills, including GetLastError; it is read
    ''' with ToString straight after the call that fills it, since the next call reuses it.
    ''' </summary>
    Dim pca As New System.Text.StringBuilder(16384) 'string buffer
    ''' <summary>
    ''' Table handles kept between calls; a handle of 0 from OpenTable or OpenTableEx is treated as
    ''' failure.
    ''' </summary>
    Dim FirmT, PracT, ZatrT, KartaUrlopowaT As Integer

    ''' <summary>
    ''' Runs the setup steps in order and stops at the first failure. Failures after LoginUser
    ''' succeeds call LogoffUser so the session is not left open.
    ''' </summary>
    Public Function InitializeAll(Path As String, UserName As String, UserPassword As String, NrFirmy As String, Komunikat As System.Text.StringBuilder) As Boolean

        Komunikat.Clear()
        If (ConnectBin(Path) = False) Then
            GetLastError(pca)
            Komunikat.Append(pca.ToString)
            Return False
        End If

        If LoginUser(UserName, UserPassword) = False Then
            GetLastError(pca)
            Komunikat.Append(pca.ToString)
            Return False
        End If

        ' The company number is checked only after login succeeds, so this branch must also log
        ' off; its message is the fixed text, not pca.
        If Not IsNumeric(NrFirmy) Then
            GetLastError(pca)
            Komunikat.Append("Nieprawidłowy numer firmy")
            LogoffUser("")
            Return False
        End If

        If Not ConnectDaneX(NrFirmy) Then
            GetLastError(pca)
            Komunikat.Append(pca.ToString)
            LogoffUser("")
            Return False
        End If

        FirmT = OpenTable("FIRMY", False)
        If FirmT = 0 Then
            GetLastError(pca)
            Komunikat.Append(pca.ToString)
            LogoffUser("")
            Return False
        End If

        ' On success Komunikat ends with the company name read from the opened FIRMY table.
        GetTableFieldAsString(FirmT, "NAZWA", pca)
        Komunikat.Append("Podłączyłeś się do firmy: " & pca.ToString)

        Return True

    End Function

    ''' <summary>
    ''' Logs off first, then closes all tables opened by the other methods.
    ''' </summary>
    Public Sub FinalizeAll()
        LogoffUser("")
        CloseAllTables()
    End Sub

    Public Function LocatePrac(Nazwisko As String, Imie As String, Identyfikator As String, Komunikat As System.Text.StringBuilder) As Boolean

        Dim Wyrazenie As String
        ' Doubling apostrophes keeps values such as O'Neil inside the quoted literals of the
        ' filter expression built below.
        Dim NazwiskoF As String = Replace(Nazwisko, "'", "''")
        Dim ImieF As String = Replace(Imie, "'", "''")
        Dim IdentyfikatorF As String = Replace(Identyfikator, "'", "''")

        Komunikat.Clear()

        ' Picks the filter from the non-empty inputs: all three, else surname and first name, else
        ' identifier alone. For example surname "Nowak", empty first name and identifier "123"
        ' gives only the identifier filter; surname alone gives the error.
        If (Nazwisko <> "") And (Imie <> "") And (Identyfikator <> "") Then
            Wyrazenie = "[Nazwisko]='" & NazwiskoF & "' AND [Imie]='" & ImieF & "' AND [Identyfikator]='" & IdentyfikatorF & "'"
        ElseIf (Nazwisko <> "") And (Imie <> "") Then
            Wyrazenie = "[Nazwisko]='" & NazwiskoF & "' AND [Imie]='" & ImieF & "'"
        ElseIf (Identyfikator <> "") Then
            Wyrazenie = "[Identyfikator]='" & IdentyfikatorF & "'"
        Else
            Komunikat.Append("Podaj nazwisko i imię pracownika lub jego identyfikator")
            Return False
        End If

        PracT = OpenTableEx("PRACOWNICY", True, Wyrazenie)
        If PracT = 0 Then
            GetLastError(pca)
            Komunikat.Append(pca.ToString)
            Return False
        End If

        ' The filter must match exactly one employee; both zero and several matches fail with
        ' different messages.
        If TableRecordCount(PracT) = 0 Then
            Komunikat.Append("Nie można zlokalizować pracownika")
            Return False
        End If

        If TableRecordCount(PracT) > 1 Then
            Komunikat.Append("Nie można jednoznacznie zidentyfikować pracownika")
            Return False
        End If

        ' The employment table is opened only after a unique match, and its AzNazwa value is
        ' appended in brackets after the name and identifier.
        ZatrT = OpenTable("AKTUALNE ZATRUDNIENIE", True)
        If ZatrT = 0 Then
            GetLastError(pca)
            Komunikat.Append(pca.ToString)
            Return False
        End If

        Komunikat.Append("Zlokalizowałeś pracownika:")
        GetTableFieldAsString(PracT, "Nazwisko", pca)
        Komunikat.Append(" " & pca.ToString)
        GetTableFieldAsString(PracT, "Imie", pca)
        Komunikat.Append(" " & pca.ToString)
        GetTableFieldAsString(PracT, "Identyfikator", pca)
        Komunikat.Append(" (" & pca.ToString & ")")
        GetTableFieldAsString(ZatrT, "AzNazwa", pca)
        Komunikat.Append(" [" & pca.ToString & "]")

        Return True

    End Function

    ''' <summary>
    ''' Inserts a planned request, then checks the remaining leave for the start year. If it is
    ''' negative, the request is removed again through ZmienWniosek and False is returned.
    ''' </summary>
    Public Function InsertWniosek(DataOd As Date, DataDo As Date, Rodzaj As Integer, Komunikat As System.Text.StringBuilder) As Boolean

        Dim GodzUrl As Integer

        Komunikat.Clear()

        ' The leave card table is reopened on every call, replacing any handle left by an earlier
        ' call.
        KartaUrlopowaT = OpenTable("KARTA URLOPOWA", False)

        If Not TableInsert(KartaUrlopowaT) Then
            GetLastError(pca)
            Komunikat.Append(pca.ToString)
            Return False
        End If

        SetTableFieldAsInteger(KartaUrlopowaT, "R_DNIA", Rodzaj)
        SetTableFieldAsDate(KartaUrlopowaT, "Od", DataOd)
        If Not SetTableFieldAsDate(KartaUrlopowaT, "Do", DataDo) Then
            GetLastError(pca)
            Komunikat.Append(pca.ToString)
            TableCancel(KartaUrlopowaT)
            Return False
        End If
        ' Status 1 marks the request as planned; ZmienWniosek only changes status-1 records, and
        ' the rollback below relies on that.
        SetTableFieldAsInteger(KartaUrlopowaT, "STATUS", 1)

        If Not TablePost(KartaUrlopowaT) Then
            GetLastError(pca)
            Komunikat.Append(pca.ToString)
            TableCancel(KartaUrlopowaT)
            Return False
        End If

        ' Rollback: Mode 0 locates the record just posted by its Od date and deletes it. The
        ' remaining amount is then read again, so the message reports the limit without this
        ' request.
        If GetGodzUrlPozostalo(Rodzaj, DataOd.Year, pca) < 0 Then
            If ZmienWniosek(0, DataOd, DataDo, Rodzaj, Komunikat) Then
                GodzUrl = GetGodzUrlPozostalo(Rodzaj, DataOd.Year, pca)
                ' ZmienWniosek writes its own message into Komunikat, so it is cleared before the
                ' final text.
                Komunikat.Clear()
                Komunikat.Append("Wniosek nie został zapisany, gdyż przekroczony został limit urlopu. W roku " & DataOd.Year.ToString & " pozostało do wykorzystania: " & pca.ToString & " (" & GodzUrl.ToString & " godzin).")
            Else
                Komunikat.Clear()
                Komunikat.Append("Błąd!!! Wniosek mimo przekroczonego limitu urlopu został zapisany, ale wystąpił problem z jego usunięciem")
            End If
            Return False
        End If

        Komunikat.Append("Wniosek został zapisany")

        Return True

    End Function

    ''' <summary>
    ''' Mode 0 deletes, 1 accepts and 2 rejects a request that starts at DataOd and ends at DataDo.
    ''' The request may be one record or two adjacent records, and both must match Rodzaj and have
    ''' status 1.
    ''' </summary>
    Public Function ZmienWniosek(Mode As Integer, DataOd As Date, DataDo As Date, Rodzaj As Integer, Komunikat As System.Text.StringBuilder) As Boolean

        Dim DataDo1, DataOd2, DataDo2 As Date
        Dim wielowniosek As Boolean
        Dim Rodzaj1, Rodzaj2, NowyStatus, Status1, Status2 As Integer
        Dim Wybor, NowyStatusOpis As String

        Komunikat.Clear()

        Select Case Mode
            Case 0 : Wybor = "kasować" : NowyStatusOpis = "skasowany"
            Case 1 : Wybor = "akceptować" : NowyStatusOpis = "zaakceptowany"
            Case 2 : Wybor = "odrzucić" : NowyStatusOpis = "odrzucony"
            Case Else : Return False
        End Select

        KartaUrlopowaT = OpenTable("KARTA URLOPOWA", False)

        ' The request is found by its start date alone; the checks below confirm the end date.
        If Not TableLocate(KartaUrlopowaT, "Od", DataOd, False) Then
            GetLastError(pca)
            Komunikat.Append(pca.ToString)
            Return False
        End If

        Rodzaj1 = GetTableFieldAsInteger(KartaUrlopowaT, "R_DNIA")
        DataDo1 = GetTableFieldAsDate(KartaUrlopowaT, "Do")
        Status1 = GetTableFieldAsInteger(KartaUrlopowaT, "STATUS")

        ' When the first record ends before DataDo, the next record is read as a possible second
        ' part. TablePrior moves back so the later delete or edit starts at the first record.
        If (DataDo1 < DataDo) And Not TableEOF(KartaUrlopowaT) Then
            TableNext(KartaUrlopowaT)
            Rodzaj2 = GetTableFieldAsInteger(KartaUrlopowaT, "R_DNIA")
            DataOd2 = GetTableFieldAsDate(KartaUrlopowaT, "Od")
            DataDo2 = GetTableFieldAsDate(KartaUrlopowaT, "Do")
            Status2 = GetTableFieldAsInteger(KartaUrlopowaT, "STATUS")
            TablePrior(KartaUrlopowaT)
            wielowniosek = True
        Else
            wielowniosek = False
        End If

        ' DataDo must equal the end of the whole request: the first record's end, or the second's
        ' for a two-part request, whose second record starts the day after the first one ends.
        If (Not wielowniosek And DataDo1 <> DataDo) Or (wielowniosek And (DataDo2 <> DataDo Or DataOd2 <> DataDo1.AddDays(1))) Then
            Komunikat.Append("Podany okres nie pokrywa się o okresem wniosku")
            Return False
        End If

        If (Rodzaj1 <> Rodzaj) Or (wielowniosek And Rodzaj2 <> Rodzaj) Then
            Komunikat.Append("Można " & Wybor & " tylko wniosek tego samego rodzaju urlopu")
            Return False
        End If

        ' Only status 1, the value InsertWniosek writes, is accepted. A request already accepted
        ' (0) or rejected (2) cannot be changed again.
        If (Status1 <> 1) Or (wielowniosek And Status2 <> 1) Then
            Komunikat.Append("Można " & Wybor & " tylko wniosek planowany")
            Return False
        End If

        If Mode = 0 Then

            If Not TableDelete(KartaUrlopowaT) Then
                GetLastError(pca)
                Komunikat.Append(pca.ToString)
                Return False
            End If

            If wielowniosek Then
                ' The second TableDelete is issued without moving the cursor, so it acts on
                ' whichever record the table sits at after the first deletion.
                If Not TableDelete(KartaUrlopowaT) Then
                    GetLastError(pca)
                    Komunikat.Append(pca.ToString)
                    Return False
                End If
            End If

        Else

            ' Accepting writes status 0 and rejecting writes status 2 to every part of the
            ' request.
            If Mode = 1 Then NowyStatus = 0 Else NowyStatus = 2

            If Not TableEdit(KartaUrlopowaT) Then
                GetLastError(pca)
                Komunikat.Append(pca.ToString)
                Return False
            End If
            SetTableFieldAsInteger(KartaUrlopowaT, "STATUS", NowyStatus)
            If Not TablePost(KartaUrlopowaT) Then
                GetLastError(pca)
                Komunikat.Append(pca.ToString)
                TableCancel(KartaUrlopowaT)
                Return False
            End If

            If wielowniosek Then
                ' Moves from the just-posted first record to the second part before editing it.
                TableNext(KartaUrlopowaT)
                If Not TableEdit(KartaUrlopowaT) Then
                    GetLastError(pca)
                    Komunikat.Append(pca.ToString)
                    Return False
                End If
                SetTableFieldAsInteger(KartaUrlopowaT, "STATUS", NowyStatus)
                If Not TablePost(KartaUrlopowaT) Then
                    GetLastError(pca)
                    Komunikat.Append(pca.ToString)
                    TableCancel(KartaUrlopowaT)
                    Return False
                End If
            End If

        End If

        Komunikat.Append("Wniosek został " & NowyStatusOpis)

        Return True

    End Function

End Class
End Namespace
