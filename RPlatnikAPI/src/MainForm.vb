Imports System.Text

''' <summary>
''' Finds the employee by Identyfikator and opens a dialog with this form, which reads the
''' employee from PracT and ZatrT while it is shown. Each click logs in anew and always logs off.
''' </summary>
Public Class MainForm
    Public PracT As Integer
    Public ZatrT As Integer
    Private pca As New StringBuilder(16384)

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' As in RPlatnikMacros, the path is relative to the working directory.
        edPath.Text = "..\..\..\..\..\BIN\"
    End Sub

    ''' <summary>
    ''' Logs in, opens the employee and the employment; on failure shows why and returns False.
    ''' </summary>
    Private Function Polacz() As Boolean
        If Not R2PAPI.ConnectBin(edPath.Text) OrElse R2PAPI.LoginUser(edUserName.Text, edUserPassword.Text) = 0 Then
            R2PAPI.GetLastError(pca)
            MessageBox.Show(pca.ToString)
            Return False
        End If
        If Not IsNumeric(edNrFirmy.Text) Then
            MessageBox.Show("Nieprawidłowy numer firmy")
            Return False
        End If
        If Not R2PAPI.ConnectDaneX(edNrFirmy.Text) Then
            R2PAPI.GetLastError(pca)
            MessageBox.Show(pca.ToString)
            Return False
        End If
        PracT = R2PAPI.OpenTable("PRACOWNICY", False)
        If PracT = 0 Then
            R2PAPI.GetLastError(pca)
            MessageBox.Show(pca.ToString)
            Return False
        End If
        If Not R2PAPI.TableLocate(PracT, "Identyfikator", edIdentyfikator.Text, False) Then
            MessageBox.Show("Nie można zlokalizować pracownika")
            Return False
        End If
        ZatrT = R2PAPI.OpenTable("AKTUALNE ZATRUDNIENIE", False)
        If ZatrT = 0 Then
            R2PAPI.GetLastError(pca)
            MessageBox.Show(pca.ToString)
            Return False
        End If
        Return True
    End Function

    Private Sub btnDanePersonalne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDanePersonalne.Click
        If Polacz() Then
            Call New DanePersonalne(Me).ShowDialog()
        End If
        R2PAPI.LogoffUser("")
        R2PAPI.CloseAllTables()
    End Sub

    Private Sub btnRejestracja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRejestracja.Click
        If Polacz() Then
            Call New RejestracjaCzasuPracy(Me).ShowDialog()
        End If
        R2PAPI.LogoffUser("")
        R2PAPI.CloseAllTables()
    End Sub
End Class
