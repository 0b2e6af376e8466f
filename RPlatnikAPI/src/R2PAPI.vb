' Declares, in a class that cannot be instantiated, the shared entry points of a native library,
' which the rest of the program calls directly. They cover connecting and logging in, opening
' tables by name, moving a cursor and editing records, reading and writing fields, the work-card
' routines, reading user ini values and running jobs. OpenTable and OpenTableEx return an Int32
' handle, and that handle is the first argument of every later table and field call for that
' table. Text comes back through caller-supplied StringBuilder buffers. Dates travel as OLE
' Automation doubles, which the two managed wrappers at the end convert to and from DateTime.
Imports System.Text
Imports System.Runtime.InteropServices

Friend NotInheritable Class R2PAPI
    ''' <summary>
    ''' The relative path is resolved when the first imported function is called, not at build time.
    ''' If the executable sits at a different folder depth, every call here fails with
    ''' DllNotFoundException.
    ''' </summary>
    Private Const path = "..\..\..\..\..\BIN\R2PApi.dll"

    ''' <summary>
    ''' The private constructor prevents instances; every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' With no CharSet given, strings are passed as Ansi. The Boolean result is marshalled as a
    ''' 4-byte Win32 BOOL, as for every Boolean here without MarshalAs.
    ''' </summary>
    <DllImport(path)> Public Shared Function ConnectBin(ByVal IniPath As String) As Boolean
    End Function
    ''' <summary>
    ''' The StringBuilder is marshalled as an in/out buffer no larger than its Capacity, so callers
    ''' size it before the call; the same holds for every StringBuilder parameter below.
    ''' </summary>
    <DllImport(path)> Public Shared Function GetLastError(ByVal Value As StringBuilder) As Boolean
    End Function

    '================ Obsługa logowania do bazy ==========================================================
    <DllImport(path)> Public Shared Function LoginUser(ByVal UserName As String, ByVal UserPassword As String) As Integer
    End Function
    ''' <summary>
    ''' Returns Integer like LoginUser but takes no credentials.
    ''' </summary>
    <DllImport(path)> Public Shared Function LoginUserAsProgram() As Integer
    End Function
    <DllImport(path)> Public Shared Function LogoffUser(ByVal UserName As String) As Boolean
    End Function

    '================ Operacje na tabelach ===============================================================
    <DllImport(path)> Public Shared Function ConnectDaneX(ByVal FirmIde As Int32) As Boolean
    End Function

    ''' <summary>
    ''' VB fills an omitted Optional value in at the call site, so the native side always receives
    ''' DisableAfterOpen, here False.
    ''' </summary>
    <DllImport(path)> Public Shared Function OpenTable(ByVal TableName As String, Optional ByVal DisableAfterOpen As Boolean = False) As Int32
    End Function
    ''' <summary>
    ''' Unlike OpenTable, all three arguments are required; the Int32 result is the handle the
    ''' Table* and field calls take.
    ''' </summary>
    <DllImport(path)> Public Shared Function OpenTableEx(ByVal TableName As String, ByVal DisableAfterOpen As Boolean, ByVal Filter As String) As Int32
    End Function
    ''' <summary>
    ''' Takes a single handle from OpenTable or OpenTableEx; CloseAllTables below takes none.
    ''' </summary>
    <DllImport(path)> Public Shared Sub TableClose(ByVal Handle As Int32)
    End Sub
    <DllImport(path)> Public Shared Sub CloseAllTables()
    End Sub

    ''' <summary>
    ''' Takes the same handle as the cursor and field calls that follow.
    ''' </summary>
    <DllImport(path)> Public Shared Function TableRecordCount(ByVal Handle As Int32) As Int32
    End Function
    <DllImport(path)> Public Shared Function TableOrder(ByVal Handle As Int32, ByVal IndexFieldNames As String) As Boolean
    End Function

    ''' <summary>
    ''' The four navigation Subs return nothing; TableBOF and TableEOF are the only way shown to
    ''' learn where the cursor ended up.
    ''' </summary>
    <DllImport(path)> Public Shared Sub TableFirst(ByVal Handle As Int32)
    End Sub
    <DllImport(path)> Public Shared Sub TableLast(ByVal Handle As Int32)
    End Sub
    <DllImport(path)> Public Shared Sub TableNext(ByVal Handle As Int32)
    End Sub
    <DllImport(path)> Public Shared Sub TablePrior(ByVal Handle As Int32)
    End Sub
    <DllImport(path)> Public Shared Function TableBOF(ByVal Handle As Int32) As Boolean
    End Function
    <DllImport(path)> Public Shared Function TableEOF(ByVal Handle As Int32) As Boolean
    End Function

    ''' <summary>
    ''' KeyValues is typed Object and marshals as a COM VARIANT (Mono needs the MarshalAs). The explicit Ansi
    ''' and StdCall settings match what the other imports get implicitly.
    ''' </summary>
    <DllImport(path, EntryPoint:="TableLocate", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.StdCall)> _
    Public Shared Function TableLocate(ByVal Handle As Int32, ByVal KeyFields As String, <MarshalAs(UnmanagedType.Struct)> ByVal KeyValues As Object, Optional ByVal Ref As Boolean = False) As Boolean
    End Function
    ''' <summary>
    ''' Returns an Int32 for the table behind the handle, alongside TableRecordCount.
    ''' </summary>
    <DllImport(path)> Public Shared Function TableRecNo(ByVal Handle As Int32) As Int32
    End Function

    ''' <summary>
    ''' Insert, Edit, Post, Cancel and Delete each report their outcome only as a Boolean;
    ''' GetLastError is the text-returning call declared here.
    ''' </summary>
    <DllImport(path)> Public Shared Function TableInsert(ByVal Handle As Int32) As Boolean
    End Function
    <DllImport(path)> Public Shared Function TableEdit(ByVal Handle As Int32) As Boolean
    End Function
    <DllImport(path)> Public Shared Function TablePost(ByVal Handle As Int32) As Boolean
    End Function
    <DllImport(path)> Public Shared Function TableCancel(ByVal Handle As Int32) As Boolean
    End Function
    <DllImport(path)> Public Shared Function TableDelete(ByVal Handle As Int32) As Boolean
    End Function

    ''' <summary>
    ''' The state comes back as a bare Int32 with no managed enumeration attached.
    ''' </summary>
    <DllImport(path)> Public Shared Function TableState(ByVal Handle As Int32) As Int32
    End Function
    <DllImport(path)> Public Shared Function TableDisableEvents(ByVal Handle As Int32, ByVal Value As Boolean) As Boolean
    End Function

    <DllImport(path)> Public Shared Function TableDisableMasterDetail(ByVal Handle As Int32, ByVal Value As Boolean) As Boolean
    End Function
    <DllImport(path)> Public Shared Function GetTableDBName(ByVal Handle As Int32, ByVal Value As StringBuilder) As Boolean
    End Function
    <DllImport(path)> Public Shared Sub GetTableSQL(ByVal Handle As Int32, ByVal Value As StringBuilder)
    End Sub

    ''' <summary>
    ''' With no MarshalAs, an Object parameter is marshalled as a COM VARIANT by the .NET default,
    ''' whereas TableLocate states UnmanagedType.Struct explicitly.
    ''' </summary>
    <DllImport(path)> Public Shared Sub TableSetParam(ByVal Handle As Int32, ByVal Param As System.Int32, ByVal Value As Object)
    End Sub
    <DllImport(path)> Public Shared Sub TableRequery(ByVal Handle As Int32)
    End Sub
    ''' <summary>
    ''' Both Optional flags default to False at the call site, so TableRefresh(h) sends False,
    ''' False.
    ''' </summary>
    <DllImport(path)> Public Shared Sub TableRefresh(ByVal Handle As Int32, Optional ByVal Lookups As Boolean = False, Optional ByVal Force As Boolean = False)
    End Sub

    '================ Dostęp do pól ======================================================================
    <DllImport(path)> Public Shared Function GetTableFieldName(ByVal Handle As Int32, ByVal DisplName As String, ByVal Value As StringBuilder) As Boolean
    End Function

    ''' <summary>
    ''' The field value arrives as text in the caller's buffer; the Boolean result comes back
    ''' separately.
    ''' </summary>
    <DllImport(path)> Public Shared Function GetTableFieldAsString(ByVal Handle As Int32, ByVal Name As String, ByVal Value As StringBuilder) As Boolean
    End Function
    <DllImport(path)> Public Shared Function GetTableFieldAsInteger(ByVal Handle As Int32, ByVal Name As String) As Integer
    End Function
    <DllImport(path)> Public Shared Function GetTableFieldAsBoolean(ByVal Handle As Int32, ByVal Name As String) As Boolean
    End Function
    ''' <summary>
    ''' The raw import is Private and renamed with EntryPoint, so the public GetTableFieldAsDate
    ''' name is left to the DateTime wrapper below.
    ''' </summary>
    <DllImport(path, EntryPoint:="GetTableFieldAsDate")> _
    Private Shared Function _GetTableFieldAsDate(ByVal Handle As Int32, ByVal Name As String) As Double
    End Function
    <DllImport(path)> Public Shared Function GetTableFieldAsFloat(ByVal Handle As Int32, ByVal Name As String) As Double
    End Function
    ''' <summary>
    ''' Only a pointer crosses the boundary and no length is passed, so the caller allocates and
    ''' frees the unmanaged memory.
    ''' </summary>
    <DllImport(path)> Public Shared Function GetTableFieldAsBytes(ByVal Handle As Int32, ByVal Name As String, ByVal Buffer As IntPtr) As Boolean
    End Function

    <DllImport(path)> Public Shared Function SetTableFieldAsString(ByVal Handle As Int32, ByVal Name As String, ByVal Value As String) As Boolean
    End Function
    <DllImport(path)> Public Shared Function SetTableFieldAsInteger(ByVal Handle As Int32, ByVal Name As String, ByVal Value As Integer) As Boolean
    End Function
    <DllImport(path)> Public Shared Function SetTableFieldAsBoolean(ByVal Handle As Int32, ByVal Name As String, ByVal Value As Boolean) As Boolean
    End Function
    ''' <summary>
    ''' Private raw counterpart of the SetTableFieldAsDate wrapper at the end; it takes the date as
    ''' an OLE Automation double.
    ''' </summary>
    <DllImport(path, EntryPoint:="SetTableFieldAsDate")> _
    Private Shared Function _SetTableFieldAsDate(ByVal Handle As Int32, ByVal Name As String, ByVal Value As Double) As Boolean
    End Function
    <DllImport(path)> Public Shared Function SetTableFieldAsFloat(ByVal Handle As Int32, ByVal Name As String, ByVal Value As Double) As Boolean
    End Function
    ''' <summary>
    ''' As with GetTableFieldAsBytes, the buffer is caller-owned unmanaged memory and its size is
    ''' not part of the signature.
    ''' </summary>
    <DllImport(path)> Public Shared Function SetTableFieldAsBytes(ByVal Handle As Int32, ByVal Name As String, ByVal Buffer As IntPtr) As Boolean
    End Function

    <DllImport(path)> Public Shared Function GetTableFieldStrings(ByVal Handle As Int32, ByVal Name As String, ByVal Value As StringBuilder) As Boolean
    End Function
    <DllImport(path)> Public Shared Function GetTableFieldValues(ByVal Handle As Int32, ByVal Name As String, ByVal Value As StringBuilder) As Boolean
    End Function

    '============= Karta pracy ===============================================================================
    <DllImport(path)> Public Shared Function CreatePolaSys() As Boolean
    End Function
    <DllImport(path)> Public Shared Function FreePolaSys() As Boolean
    End Function
    ''' <summary>
    ''' Takes and returns a bare Int32 parameter code and value.
    ''' </summary>
    <DllImport(path)> Public Shared Function GetKartaPracyParams(ByVal Par As Int32) As Int32
    End Function
    <DllImport(path)> Public Shared Sub GetCalendarForKartaPracy(ByVal Name As String, ByVal Year As Integer, ByVal Month As Integer)
    End Sub
    ''' <summary>
    ''' P is a raw pointer the caller supplies alongside year and month; SetKartaPracy below takes a
    ''' pointer the same way.
    ''' </summary>
    <DllImport(path)> Public Shared Sub GetKartaPracy(ByVal Year As Integer, ByVal Month As Integer, ByVal P As IntPtr)
    End Sub
    <DllImport(path)> Public Shared Sub SetKartaPracy(ByVal P As IntPtr)
    End Sub
    <DllImport(path)> Public Shared Sub GetECP(ByVal Day As Integer)
    End Sub
    <DllImport(path)> Public Shared Sub AnalyzeECP(ByVal Day As Integer)
    End Sub
    ''' <summary>
    ''' Mode, Day and What select a single integer value; SetKPDay takes the same three selectors
    ''' followed by the value to store.
    ''' </summary>
    <DllImport(path)> Public Shared Function GetKPDay(ByVal Mode As Integer, ByVal Day As Integer, ByVal What As Integer) As Integer
    End Function
    <DllImport(path)> Public Shared Sub SetKPDay(ByVal Mode As Integer, ByVal Day As Integer, ByVal What As Integer, ByVal Value As Integer)
    End Sub
    <DllImport(path)> Public Shared Sub LiczNadgodziny()
    End Sub

    '========== Inne =========================================================================================
    <DllImport(path)> Public Shared Function GetZatrIndParams(ByVal Nazwa As String) As Boolean
    End Function
    ''' <summary>
    ''' Returns an Integer and also fills the caller's StringBuilder, so one call yields two
    ''' results.
    ''' </summary>
    <DllImport(path)> Public Shared Function GetGodzUrlPozostalo(ByVal Rodzaj As Integer, ByVal Year As Integer, ByVal Godz8Days As StringBuilder) As Integer
    End Function
    ''' <summary>
    ''' Unlike the field date calls, this passes Date directly; a DateTime parameter is marshalled
    ''' by default as an OLE DATE, the same double form the wrappers produce explicitly.
    ''' </summary>
    <DllImport(path)> Public Shared Function DostepnaData(ByVal Nazwa As String, ByVal Data As Date) As Boolean
    End Function


    '========== Informacje o srodowisku ======================================================================
    <DllImport(path)> Public Shared Sub GetBinConnectionString(ByVal Value As StringBuilder)
    End Sub
    <DllImport(path)> Public Shared Sub GetDaneXConnectionString(ByVal Value As StringBuilder)
    End Sub
    <DllImport(path)> Public Shared Sub GetSQLDateFormat(ByVal Value As StringBuilder)
    End Sub

    '=========== Obsluga pliku konfiguracyjnego BINa =========================================================
    <DllImport(path)> Public Shared Sub GetUserIniString(ByVal Section As String, ByVal Ident As String, ByVal DefaultValue As String, ByVal Value As StringBuilder)
    End Sub
    ''' <summary>
    ''' The DefaultValue argument is passed to the native side with the section and key.
    ''' </summary>
    <DllImport(path)> Public Shared Function GetUserIniInt(ByVal Section As String, ByVal Ident As String, ByVal DefaultValue As Integer) As Integer
    End Function
    <DllImport(path)> Public Shared Function GetUserIniBool(ByVal Section As String, ByVal Ident As String, ByVal DefaultValue As Boolean) As Boolean
    End Function
    ''' <summary>
    ''' Both the default and the result are OLE Automation doubles, so callers convert with ToOADate
    ''' and DateTime.FromOADate as the wrappers below do.
    ''' </summary>
    <DllImport(path)> Public Shared Function GetUserIniDate(ByVal Section As String, ByVal Ident As String, ByVal DefaultValue As Double) As Double
    End Function

    '=========== Joby =========================================================================================
    <DllImport(path)> Public Shared Function CheckServer() As Boolean
    End Function
    ''' <summary>
    ''' The Int32 result is a job handle for WaitForJob, SavePrintJobToFile and ReleaseJob.
    ''' </summary>
    <DllImport(path)> Public Shared Function CreateJob(ByVal Ide As Int32, ByVal Params As String) As Int32
    End Function
    ''' <summary>
    ''' Takes four table names, TN1 to TN4, and four Int32 ids, Id1 to Id4, passed in order after
    ''' Doc and Rml.
    ''' </summary>
    <DllImport(path)> Public Shared Function CreatePrintJob(ByVal Doc As Int32, ByVal Rml As String, ByVal TN1 As String _
    , ByVal TN2 As String, ByVal TN3 As String, ByVal TN4 As String, ByVal Id1 As Int32, ByVal Id2 As Int32 _
    , ByVal Id3 As Int32, ByVal Id4 As Int32, ByVal Params As String) As Int32
    End Function
    ''' <summary>
    ''' When TimeOut is omitted, the compiler sends 5000.
    ''' </summary>
    <DllImport(path)> Public Shared Function WaitForJob(ByVal Handle As Int32, Optional ByVal TimeOut As Int32 = 5000) As Boolean
    End Function
    <DllImport(path)> Public Shared Function SavePrintJobToFile(ByVal Handle As Int32, ByVal FileName As String) As Boolean
    End Function
    <DllImport(path)> Public Shared Function ReleaseJob(ByVal Handle As Int32) As Boolean
    End Function

    ''' <summary>
    ''' Converts the native double, whose integer part counts days from the OLE base and whose
    ''' fraction is the time of day: 1.5 gives one day and twelve hours past the base. FromOADate
    ''' throws ArgumentException for values outside the OLE date range.
    ''' </summary>
    Public Shared Function GetTableFieldAsDate(ByVal Handle As Integer, ByVal Name As String) As DateTime
        Return DateTime.FromOADate(_GetTableFieldAsDate(Handle, Name))
    End Function
    Public Shared Function SetTableFieldAsDate(ByVal Handle As Integer, ByVal Name As String, ByVal Value As DateTime) As Boolean
        ' ToOADate ignores DateTime.Kind and rounds to whole milliseconds, so a value with finer
        ' ticks does not survive a round trip through GetTableFieldAsDate unchanged.
        Return _SetTableFieldAsDate(Handle, Name, Value.ToOADate())
    End Function

End Class
