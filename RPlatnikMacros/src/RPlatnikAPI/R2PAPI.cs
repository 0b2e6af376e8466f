/*
 * Declares the native entry points of one DLL for .NET callers and adds a few managed wrappers at
 * the end. Besides connection and login calls, most functions work on an integer handle returned
 * by OpenTable or OpenTableEx, which the Table* navigation, editing and field calls then take
 * until TableClose or CloseAllTables. Text comes back through a caller-supplied StringBuilder that
 * the native code writes into. Dates cross the boundary as OLE Automation doubles, and the
 * wrappers size string buffers and convert those doubles to and from DateTime.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;

namespace RPlatnikAPI
{
    static class R2PAPI
    {
        /// <summary>
        /// The path is relative, so whether the DLL loads depends on the directory it is resolved
        /// from at run time; every import in the class shares this one constant.
        /// </summary>
        const string path =
            "..\\..\\..\\..\\..\\BIN\\R2PApi.dll";

        /// <summary>
        /// Where no options are given, bool parameters and results use default interop marshalling
        /// as a 4-byte Win32 BOOL and strings go as ANSI, so the entries that spell out StdCall and
        /// Ansi match the others.
        /// </summary>
        [DllImport(path)]
        public extern static bool
        ConnectBin(String IniPath);

        /// <summary>
        /// The native side writes into the builder's buffer, whose size comes from its capacity, so
        /// the caller must allocate enough room before the call; the same holds for every
        /// StringBuilder parameter below.
        /// </summary>
        [DllImport(path)]
        public extern static bool
        GetLastError(StringBuilder Value);

        [DllImport(path)]
        public extern static int
        LoginUser(String UserName, String UserPassword);

        [DllImport(path)]
        public extern static int
        LoginUserAsProgram();

        [DllImport(path)]
        public extern static bool
        LogoffUser(String UserName);

        [DllImport(path)]
        public extern static bool
        ConnectDaneX(int FirmIde);

        /// <summary>
        /// The returned int is the Handle argument of the Table* and field calls; DisableAfterOpen
        /// defaults to false here, while OpenTableEx has no defaults and adds a Filter string.
        /// </summary>
        [DllImport(path)]
        public extern static int
        OpenTable(String TableName, bool DisableAfterOpen = false);

        [DllImport(path)]
        public extern static int
        OpenTableEx(String TableName, bool DisableAfterOpen, String Filter);

        [DllImport(path)]
        public extern static void
        TableClose(int Handle);

        [DllImport(path)]
        public extern static void
        CloseAllTables();

        [DllImport(path)]
        public extern static int
        TableRecordCount(int Handle);

        [DllImport(path)]
        public extern static bool
        TableOrder(int Handle, String IndexFieldNames);

        [DllImport(path)]
        public extern static void
        TableFirst(int Handle);

        [DllImport(path)]
        public extern static void
        TableLast(int Handle);

        [DllImport(path)]
        public extern static void
        TableNext(int Handle);

        [DllImport(path)]
        public extern static void
        TablePrior(int Handle);

        [DllImport(path)]
        public extern static bool
        TableBOF(int Handle);

        [DllImport(path)]
        public extern static bool
        TableEOF(int Handle);

        /// <summary>
        /// KeyValues is an object marshalled as a COM VARIANT (Mono needs the MarshalAs). Pass a value
        /// that converts to one, such as a number, string or date.
        /// </summary>
        [DllImport(path, CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Ansi)]
        public extern static bool
        TableLocate(int Handle, String KeyFields, [MarshalAs(UnmanagedType.Struct)] Object KeyValues, bool Ref = false);

        [DllImport(path)]
        public extern static
        int TableRecNo(int Handle);

        [DllImport(path)]
        public extern static bool
        TableSelectedRecord(int Handle);

        [DllImport(path)]
        public extern static bool
        TableInsert(int Handle);

        [DllImport(path)]
        public extern static bool
        TableEdit(int Handle);

        [DllImport(path)]
        public extern static bool
        TablePost(int Handle);

        [DllImport(path)]
        public extern static bool
        TableCancel(int Handle);

        [DllImport(path)]
        public extern static bool
        TableDelete(int Handle);

        [DllImport(path)]
        public extern static int
        TableState(int Handle);

        [DllImport(path)]
        public extern static bool
        TableDisableEvents(int Handle, bool Value);

        [DllImport(path)]
        public extern static bool
        TableDisableMasterDetail(int Handle, bool Value);

        [DllImport(path)]
        public extern static bool
        GetTableDBName(int Handle, StringBuilder Value);

        [DllImport(path)]
        public extern static void
        GetTableSQL(int Handle, StringBuilder Value);

        /// <summary>
        /// Value has no MarshalAs here, unlike KeyValues in TableLocate, so it goes through the
        /// runtime's default marshalling for object.
        /// </summary>
        [DllImport(path)]
        public extern static void
        TableSetParam(int Handle, int Param, Object Value);

        [DllImport(path)]
        public extern static void
        TableRequery(int Handle);

        /// <summary>
        /// Lookups and Force both default to false, so TableRefresh(h) passes false for each.
        /// </summary>
        [DllImport(path)]
        public extern static void
        TableRefresh(int Handle, bool Lookups = false, bool Force = false);

        [DllImport(path)]
        public extern static bool
        GetTableFieldName(int Handle, String DisplName, StringBuilder Value);

        /// <summary>
        /// This extern is public under the underscore name, so a caller can bypass the
        /// GetTableFieldAsString wrapper below, but must then size Value itself.
        /// </summary>
        [DllImport(path, EntryPoint = "GetTableFieldAsString", CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Ansi)]
        public extern static bool
        _GetTableFieldAsString(int Handle, String Name, StringBuilder Value);

        [DllImport(path)]
        public extern static int
        GetTableFieldAsInteger(int Handle, String Name);

        [DllImport(path)]
        public extern static bool
        GetTableFieldAsBoolean(int Handle, String Name);

        /// <summary>
        /// Private; the native result is an OLE Automation double, exposed to callers only through
        /// GetTableFieldAsDate below.
        /// </summary>
        [DllImport(path, EntryPoint = "GetTableFieldAsDate")]
        private extern static double
        _GetTableFieldAsDate(int Handle, String Name);

        [DllImport(path)]
        public extern static double
        GetTableFieldAsFloat(int Handle, String Name);

        /// <summary>
        /// Buffer is raw unmanaged memory that the caller allocates and frees; no length travels
        /// with it, so the caller must make it large enough for the field.
        /// </summary>
        [DllImport(path)]
        public extern static bool
        GetTableFieldAsBytes(int Handle, String Name, IntPtr Buffer);

        [DllImport(path)]
        public extern static bool
        SetTableFieldAsString(int Handle, String Name, String Value);

        [DllImport(path)]
        public extern static bool
        SetTableFieldAsInteger(int Handle, String Name, int Value);

        [DllImport(path)]
        public extern static bool
        SetTableFieldAsBoolean(int Handle, String Name, bool Value);

        /// <summary>
        /// Private counterpart of SetTableFieldAsDate, which converts a DateTime to the double this
        /// entry point takes.
        /// </summary>
        [DllImport(path, EntryPoint = "SetTableFieldAsDate")]
        private extern static bool
        _SetTableFieldAsDate(int Handle, String Name, double Value);

        [DllImport(path)]
        public extern static bool
        SetTableFieldAsFloat(int Handle, String Name, double Value);

        [DllImport(path)]
        public extern static bool
        SetTableFieldAsBytes(int Handle, String Name, IntPtr Buffer);

        /// <summary>
        /// Private; callers reach it through GetTableFieldStrings, which enlarges the buffer first.
        /// </summary>
        [DllImport(path, EntryPoint = "GetTableFieldStrings", CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Ansi)]
        private extern static bool
        _GetTableFieldStrings(int Handle, String Name, StringBuilder Value);

        /// <summary>
        /// Unlike GetTableFieldStrings, this is called directly, so the caller alone decides the
        /// buffer's capacity.
        /// </summary>
        [DllImport(path)]
        public extern static bool
        GetTableFieldValues(int Handle, String Name, StringBuilder Value);

        [DllImport(path)]
        public extern static bool
        CreatePolaSys();

        [DllImport(path)]
        public extern static bool
        FreePolaSys();

        [DllImport(path)]
        public extern static int
        GetKartaPracyParams(int Par);

        [DllImport(path)]
        public extern static void
        GetCalendarForKartaPracy(String Name, int Year, int Month);

        /// <summary>
        /// P is a caller-owned unmanaged pointer; the same kind of pointer is handed back through
        /// SetKartaPracy.
        /// </summary>
        [DllImport(path)]
        public extern static void
        GetKartaPracy(int Year, int Month, IntPtr P);

        [DllImport(path)]
        public extern static void
        SetKartaPracy(IntPtr P);

        [DllImport(path)]
        public extern static void
        GetECP(int Day);

        [DllImport(path)]
        public extern static void
        AnalyzeECP(int Day);

        [DllImport(path)]
        public extern static int
        GetKPDay(int Mode, int Day, int What);

        [DllImport(path)]
        public extern static void
        SetKPDay(int Mode, int Day, int What, int Value);

        [DllImport(path)]
        public extern static void
        LiczNadgodziny();

        [DllImport(path)]
        public extern static bool
        GetZatrIndParams(String Nazwa);

        [DllImport(path)]
        public extern static int
        GetGodzUrlPozostalo(int Rodzaj, int Year, StringBuilder Godz8Days);

        /// <summary>
        /// Data is passed as a DateTime with no explicit conversion, leaving it to the interop
        /// marshaller, unlike the field date wrappers that convert to a double themselves.
        /// </summary>
        [DllImport(path)]
        public extern static bool
        DostepnaData(String Nazwa, DateTime Data);

        [DllImport(path)]
        public extern static void
        GetBinConnectionString(StringBuilder Value);

        [DllImport(path)]
        public extern static void
        GetDaneXConnectionString(StringBuilder Value);

        [DllImport(path)]
        public extern static void
        GetSQLDateFormat(StringBuilder Value);

        [DllImport(path)]
        public extern static void
        GetUserIniString(String Section, String Ident, String DefaultValue, StringBuilder Value);

        [DllImport(path)]
        public extern static int
        GetUserIniInt(String Section, String Ident, int DefaultValue);

        [DllImport(path)]
        public extern static bool
        GetUserIniBool(String Section, String Ident, bool DefaultValue);

        /// <summary>
        /// Takes and returns a raw double, not a DateTime, so unlike GetTableFieldAsDate the caller
        /// does any conversion.
        /// </summary>
        [DllImport(path)]
        public extern static Double
        GetUserIniDate(String Section, String Ident, Double DefaultValue);

        [DllImport(path)]
        public extern static bool
        CheckServer();

        /// <summary>
        /// The int returned here and by CreatePrintJob is the Handle taken by WaitForJob,
        /// SavePrintJobToFile and ReleaseJob.
        /// </summary>
        [DllImport(path)]
        public extern static int
        CreateJob(int Ide, String Params);

        [DllImport(path)]
        public extern static int
        CreatePrintJob(int Doc, String Rml, String TN1, String TN2, String TN3, String TN4, int Id1, int Id2, int Id3, int Id4, String Params);

        /// <summary>
        /// TimeOut is 5000 when the argument is omitted.
        /// </summary>
        [DllImport(path)]
        public extern static bool
        WaitForJob(int Handle, int TimeOut = 5000);

        [DllImport(path)]
        public extern static bool
        SavePrintJobToFile(int Handle, String FileName);

        [DllImport(path)]
        public extern static bool
        ReleaseJob(int Handle);

        public static bool GetTableFieldAsString(int Handle, String Name, StringBuilder Value)
        {
            // EnsureCapacity only raises the capacity, never lowers it, so the native call gets at
            // least 16384 characters of buffer whatever size the caller's builder had.
            Value.EnsureCapacity(16384);
            return _GetTableFieldAsString(Handle, Name, Value);
        }

        public static DateTime GetTableFieldAsDate(int Handle, String Name)
        {
            // FromOADate reads the integer part as whole days from the OLE epoch and the fraction
            // as time of day, so 1.25 is one day and six hours after the epoch; it throws
            // ArgumentException for doubles outside its valid range.
            return DateTime.FromOADate(_GetTableFieldAsDate(Handle, Name));
        }

        public static bool SetTableFieldAsDate(int Handle, String Name, DateTime Value)
        {
            // ToOADate is the inverse: six in the morning on the epoch day gives 0.25, and a
            // default DateTime gives 0.
            return _SetTableFieldAsDate(Handle, Name, Value.ToOADate());
        }

        public static bool GetTableFieldStrings(int Handle, String Name, StringBuilder Value)
        {
            // Same buffer guarantee as GetTableFieldAsString, applied before the private native
            // call.
            Value.EnsureCapacity(16384);
            return _GetTableFieldStrings(Handle, Name, Value);
        }

    }
}
