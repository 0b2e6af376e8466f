' A Windows form that drives a single Macros object through leave-request operations. Each button
' handler opens a session with InitializeAll (path, user, password, company number), locates an
' employee with LocatePrac where needed, and then calls InsertWniosek or ZmienWniosek with the
' date range and leave type. These calls must run in that order, and a failed step stops the
' chain. Every handler shows the Komunikat text after its last step and calls FinalizeAll on every
' exit path, so no session stays open between clicks.
Imports System.Text


Namespace RPlatnikMacros
Public Class MainForm
    ''' <summary>
    ''' One instance serves every handler. It stays usable across clicks only because each handler
    ''' ends with FinalizeAll before the next InitializeAll.
    ''' </summary>
    Private rp As New Macros

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Default relative path, sent unchanged as the first argument of InitializeAll. The user
        ' can edit it before clicking.
        edPath.Text = "..\..\..\..\..\BIN\"
        ' Both dates start at today, so an untouched form sends a one-day range such as today to
        ' today.
        edOd.Value = Date.Today
        edDo.Value = Date.Today
    End Sub

    ''' <summary>
    ''' The leave type is the first character of the combo text, so "2 - urlop-opieka nad
    ''' dzieckiem" gives 2. The combo accepts typed text, and text that is empty or does not start
    ''' with a digit is refused with a message and FinalizeAll. Only single-digit codes can be passed.
    ''' </summary>
    Private Function RodzajUrlopu(ByRef Rodzaj As Integer) As Boolean
        If Integer.TryParse(Strings.Left(cbRodzajUrlopu.Text, 1), Rodzaj) Then Return True
        MessageBox.Show("Nieprawidłowy rodzaj urlopu")
        rp.FinalizeAll()
        Return False
    End Function

    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        ' The same builder is passed to every Macros call in this handler. Its text is shown
        ' whether the call succeeded or failed.
        Dim Komunikat As New System.Text.StringBuilder(16384)

        ' Both branches show the message and finalize, so this button only reports the
        ' InitializeAll result and opens no lasting session.
        If (Not rp.InitializeAll(edPath.Text, edUserName.Text, edUserPassword.Text, _
                                 edNrFirmy.Text, Komunikat)) Then
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
        Else
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
        End If
    End Sub

    Private Sub btnLocate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLocate.Click
        Dim Komunikat As New System.Text.StringBuilder(16384)

        If (Not rp.InitializeAll(edPath.Text, edUserName.Text, edUserPassword.Text, _
                                 edNrFirmy.Text, Komunikat)) Then
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
            Exit Sub
        End If
        ' LocatePrac runs only after InitializeAll returned True. Success and failure differ only
        ' in the message text shown.
        If (Not rp.LocatePrac(edNazwisko.Text, edImie.Text, edIdentyfikator.Text, Komunikat)) Then
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
        Else
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
        End If
    End Sub

    Private Sub btnInsertWniosek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertWniosek.Click
        Dim Komunikat As New System.Text.StringBuilder(16384)

        If (Not rp.InitializeAll(edPath.Text, edUserName.Text, edUserPassword.Text, _
                                         edNrFirmy.Text, Komunikat)) Then
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
            Exit Sub
        End If
        ' The employee must be located before the insert. A failure finalizes and exits, so
        ' InsertWniosek is never reached.
        If (Not rp.LocatePrac(edNazwisko.Text, edImie.Text, edIdentyfikator.Text, Komunikat)) Then
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
            Exit Sub
        End If

        Dim Rodzaj As Integer
        ' RodzajUrlopu has already shown its message and called FinalizeAll on failure, so the
        ' handler only exits here.
        If Not RodzajUrlopu(Rodzaj) Then Exit Sub
        ' The dates are passed exactly as picked. Nothing on this form checks that edOd is not
        ' later than edDo.
        If (Not rp.InsertWniosek(edOd.Value, edDo.Value, Rodzaj, Komunikat)) Then
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
        Else
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
        End If
    End Sub

    Private Sub btnDeleteWniosek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteWniosek.Click
        Dim Komunikat As New System.Text.StringBuilder(16384)

        If (Not rp.InitializeAll(edPath.Text, edUserName.Text, edUserPassword.Text, _
                                         edNrFirmy.Text, Komunikat)) Then
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
            Exit Sub
        End If
        If (Not rp.LocatePrac(edNazwisko.Text, edImie.Text, edIdentyfikator.Text, Komunikat)) Then
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
            Exit Sub
        End If

        Dim Rodzaj As Integer
        If Not RodzajUrlopu(Rodzaj) Then Exit Sub
        ' The first argument of ZmienWniosek is the only difference from the accept handler: this
        ' button passes 0 and btnAcceptWniosek passes 1, with the same dates and leave type.
        If (Not rp.ZmienWniosek(0, edOd.Value, edDo.Value, Rodzaj, Komunikat)) Then
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
        Else
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
        End If
    End Sub

    Private Sub btnAcceptWniosek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcceptWniosek.Click
        Dim Komunikat As New System.Text.StringBuilder(16384)

        If (Not rp.InitializeAll(edPath.Text, edUserName.Text, edUserPassword.Text, _
                                         edNrFirmy.Text, Komunikat)) Then
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
            Exit Sub
        End If
        If (Not rp.LocatePrac(edNazwisko.Text, edImie.Text, edIdentyfikator.Text, Komunikat)) Then
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
            Exit Sub
        End If

        Dim Rodzaj As Integer
        If Not RodzajUrlopu(Rodzaj) Then Exit Sub
        ' Passes 1 where the delete handler passes 0. The session, employee lookup and leave-type
        ' steps match the delete handler.
        If (Not rp.ZmienWniosek(1, edOd.Value, edDo.Value, Rodzaj, Komunikat)) Then
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
        Else
            MessageBox.Show(Komunikat.ToString)
            rp.FinalizeAll()
        End If
    End Sub
End Class
End Namespace
