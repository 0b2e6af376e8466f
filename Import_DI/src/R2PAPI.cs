/*
 * Declares managed entry points into one native library, so C# code can call it through platform
 * invoke to connect, log a user on, open tables, read and write their fields, and run server print
 * jobs. Every extern shares the single library path constant, so the library is loaded from that
 * path on the first call of any of them. Tables are addressed by an int handle: OpenTable and
 * OpenTableEx return an int, and the navigation, editing and field functions take one as Handle.
 * Text comes back through StringBuilder buffers. The two date field functions are private and
 * reached through public wrappers that convert between DateTime and the native double form.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace Import_DI {
	static class R2PAPI {
		/// <summary>
		/// Absolute library location used by every DllImport here; if no library exists there, the
		/// failure appears as a DllNotFoundException on the first call into any of these methods,
		/// not at startup.
		/// </summary>
		private const string path = "c:\\reposit.60\\projects\\rplatnik\\R2PApi.dll";
		// API BIN - funkcje ogólne.

		[DllImport(path)]
		public static extern bool ConnectBin(string IniPath);

		[DllImport(path)]
		public static extern bool LConnectBin(byte DatabaseKind, string SQLDatabase, string SQLServer, string SQLPassword, string SQLUser, bool SQLNTLog);

		/// <summary>
		/// StringBuilder parameters act as output buffers: the marshaler lends the native side room
		/// for the builder's capacity, so the caller must create it with a capacity large enough
		/// for the returned text.
		/// </summary>
		[DllImport(path)]
		public static extern bool GetLastError(StringBuilder Value);

		// Logowanie/wylogowywanie ompera.

		[DllImport(path)]
		public static extern int	LoginUser					(string UserName, string UserPassword);

		[DllImport(path)]
		public static extern int	LoginUserAsProgram			();

		[DllImport(path)]
		public static extern bool	LogoffUser					(string UserName);

		// Podłączenie i otwarcie bazy firmowej DaneX.

		[DllImport(path)]
		public static extern bool ConnectDaneX(int FirmIde);

		// Operacje na zbiorach.

		[DllImport(path)]
		public static extern int OpenTable(string TableName, bool DisableAfterOpen = false);

		/// <summary>
		/// Unlike OpenTable, DisableAfterOpen has no default here, so callers must pass it along
		/// with the Filter text.
		/// </summary>
		[DllImport(path)]
		public static extern int OpenTableEx(string TableName, bool DisableAfterOpen, string Filter);

		[DllImport(path)]
		public static extern void TableClose(int Handle);

		[DllImport(path)]
		public static extern void CloseAllTables();

		[DllImport(path)]
		public static extern int TableRecordCount(int Handle);

		[DllImport(path)]
		public static extern bool TableOrder(int Handle, string IndexFieldNames);

		[DllImport(path)]
		public static extern void TableFirst(int Handle);

		[DllImport(path)]
		public static extern void TableLast(int Handle);

		[DllImport(path)]
		public static extern void TableNext(int Handle);

		[DllImport(path)]
		public static extern void TablePrior(int Handle);

		[DllImport(path)]
		public static extern bool TableBOF(int Handle);

		[DllImport(path)]
		public static extern bool TableEOF(int Handle);

		/// <summary>
		/// KeyValues is an object, which default marshaling passes as a COM VARIANT; bool arguments
		/// here and elsewhere cross as four-byte Win32 BOOL values.
		/// </summary>
		[DllImport(path, CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Ansi)]
		public static extern bool TableLocate(int Handle, string KeyFields, object KeyValues, bool Ref = false);

		[DllImport(path)]
		public static extern int TableRecNo(int Handle);

		[DllImport(path)]
		public static extern bool TableSelectedRecord(int Handle);

		[DllImport(path)]
		public static extern bool TableInsert(int Handle);

		[DllImport(path)]
		public static extern bool TableEdit(int Handle);

		[DllImport(path)]
		public static extern bool TablePost(int Handle);

		[DllImport(path)]
		public static extern bool TableCancel(int Handle);

		[DllImport(path)]
		public static extern bool TableDelete(int Handle);

		[DllImport(path)]
		public static extern int TableState(int Handle);

		[DllImport(path)]
		public static extern bool TableDisableEvents(int Handle, bool Value);

		[DllImport(path)]
		public static extern bool TableDisableMasterDetail(int Handle, bool Value);

		[DllImport(path)]
		public static extern bool GetTableDBName(int Handle, StringBuilder Value);

		[DllImport(path)]
		public static extern void GetTableSQL(int Handle, StringBuilder Value);

		/// <summary>
		/// Value is likewise sent as a VARIANT, so its managed type decides the variant type the
		/// native side receives.
		/// </summary>
		[DllImport(path)]
		public static extern void TableSetParam(int Handle, int Param, object Value);

		[DllImport(path)]
		public static extern void TableRequery(int Handle);

		[DllImport(path)]
		public static extern void TableRefresh(int Handle, bool Lookups = false, bool Force = false);

		// Dostęp do pól.

		[DllImport(path)]
		public static extern bool GetTableFieldName(int Handle, string DisplName, StringBuilder Value);

		[DllImport(path)]
		public static extern bool GetTableFieldAsString(int Handle, string Name, StringBuilder Value);

		[DllImport(path)]
		public static extern int GetTableFieldAsInteger(int Handle, string Name);

		[DllImport(path)]
		public static extern bool GetTableFieldAsBoolean(int Handle, string Name);

		/// <summary>
		/// Kept private under another managed name so callers go through the DateTime wrapper
		/// below; EntryPoint still binds it to the native export GetTableFieldAsDate.
		/// </summary>
		[DllImport(path, EntryPoint = "GetTableFieldAsDate")]
		private static extern double _GetTableFieldAsDate(int Handle, string Name);

		[DllImport(path)]
		public static extern double GetTableFieldAsFloat(int Handle, string Name);

		/// <summary>
		/// Only the pointer crosses the boundary, with no length, so the caller owns the unmanaged
		/// block, must size it for the field's data and must free it afterwards.
		/// </summary>
		[DllImport(path)]
		public static extern bool GetTableFieldAsBytes(int Handle, string Name, IntPtr Buffer);

		[DllImport(path)]
		public static extern bool SetTableFieldAsString(int Handle, string Name, string Value);

		[DllImport(path)]
		public static extern bool SetTableFieldAsInteger(int Handle, string Name, int Value);

		[DllImport(path)]
		public static extern bool SetTableFieldAsBoolean(int Handle, string Name, bool Value);

		[DllImport(path, EntryPoint = "SetTableFieldAsDate")]
		private static extern bool _SetTableFieldAsDate(int Handle, string Name, double Value);

		[DllImport(path)]
		public static extern bool SetTableFieldAsFloat(int Handle, string Name, double Value);

		[DllImport(path)]
		public static extern bool SetTableFieldAsBytes(int Handle, string Name, IntPtr Buffer);

		[DllImport(path)]
		public static extern bool GetTableFieldStrings(int Handle, string Name, StringBuilder Value);

		[DllImport(path)]
		public static extern bool GetTableFieldValues(int Handle, string Name, StringBuilder Value);

		// Polasys.

		[DllImport(path)]
		public static extern bool CreatePolaSys();

		[DllImport(path)]
		public static extern bool FreePolaSys();

		// Karta pracy.

		[DllImport(path)]
		public static extern int GetKartaPracyParams(int Par);

		[DllImport(path)]
		public static extern void GetCalendarForKartaPracy(string Name, int Year, int Month);

		/// <summary>
		/// The IntPtr is passed as is, here and in SetKartaPracy, so the caller supplies the memory
		/// it points to and frees it.
		/// </summary>
		[DllImport(path)]
		public static extern void GetKartaPracy(int Year, int Month, IntPtr P);

		[DllImport(path)]
		public static extern void SetKartaPracy(IntPtr P);

		// Ewidencja czasu pracy.

		[DllImport(path)]
		public static extern void GetECP(int Day);
		
		[DllImport(path)]
		public static extern void AnalyzeECP(int Day);

		// Karta pracy.

		[DllImport(path)]
		public static extern int GetKPDay(int Mode, int Day, int What);

		[DllImport(path)]
		public static extern void SetKPDay(int Mode, int Day, int What, int Value);

		[DllImport(path)]
		public static extern void LiczNadgodziny();
		
		// Zatrudnienia indywidualne.

		[DllImport(path)]
		public static extern bool GetZatrIndParams(string Nazwa);

		[DllImport(path)]
		public static extern int GetGodzUrlPozostalo(int Rodzaj, int Year, StringBuilder Godz8Days);

		/// <summary>
		/// DateTime arguments are marshaled as OLE Automation dates, the same double form that the
		/// date field wrappers below build by hand.
		/// </summary>
		[DllImport(path)]
		public static extern bool DostepnaData(string Nazwa, DateTime Data);

		// Utilities.

		[DllImport(path)]
		public static extern void GetBinConnectionString(StringBuilder Value);

		[DllImport(path)]
		public static extern void GetDaneXConnectionString(StringBuilder Value);

		[DllImport(path)]
		public static extern void GetSQLDateFormat(StringBuilder Value);

		[DllImport(path)]
		public static extern void GetUserIniString(string Section, string Ident, string DefaultValue, StringBuilder Value);

		[DllImport(path)]
		public static extern int GetUserIniInt(string Section, string Ident, int DefaultValue);

		[DllImport(path)]
		public static extern bool GetUserIniBool(string Section, string Ident, bool DefaultValue);

		[DllImport(path)]
		public static extern double GetUserIniDate(string Section, string Ident, double DefaultValue);

		// Druk na serwerze.

		[DllImport(path)]
		public static extern bool CheckServer();

		[DllImport(path)]
		public static extern int CreateJob(int Ide, string Params);

		[DllImport(path)]
		public static extern int CreatePrintJob(int Doc, string Rml, string TN1, string TN2, string TN3, string TN4, int Id1, int Id2, int Id3, int Id4, string Params);

		/// <summary>
		/// Default values on these externs are filled in by the C# compiler at each call site, so
		/// omitting TimeOut sends 5000 to the native function.
		/// </summary>
		[DllImport(path)]
		public static extern bool WaitForJob(int Handle, int TimeOut = 5000);

		[DllImport(path)]
		public static extern bool SavePrintJobToFile(int Handle, string FileName);

		[DllImport(path)]
		public static extern bool ReleaseJob(int Handle);

		/// <summary>
		/// Converts the native double, an OLE Automation date that counts days and keeps the time
		/// of day in the fraction, into a DateTime; for example, 2.25 becomes two days and six
		/// hours after the OLE base date. FromOADate throws ArgumentException for values outside
		/// its accepted range.
		/// </summary>
		public static DateTime GetTableFieldAsDate(int Handle, string Name) {
			return DateTime.FromOADate(_GetTableFieldAsDate(Handle, Name));
		}

		/// <summary>
		/// Reverse of the getter: ToOADate turns the DateTime into the same day-count double, so
		/// noon on any day ends in .5. The native result is returned unchanged.
		/// </summary>
		public static bool SetTableFieldAsDate(int Handle, string Name, DateTime Value) {
			return _SetTableFieldAsDate(Handle, Name, Value.ToOADate());
		}
	}
}
