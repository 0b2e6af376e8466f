using System;
using System.Runtime.InteropServices;
using System.Text;

namespace Import_UI
{   
    /// <summary>
    /// Klasa zawiera deklaracje wszystkich funkcji importowanych z biblioteki R2PApi.dll,
    /// które są wykorzystywane przez dodatki w programie płatnik v10
    /// Zgodnie z tym nazewnictwo funkcji jest prawie niezmienione
    /// </summary>

    internal static class R2PAPI
    {
        /// <summary>
        /// The library is loaded from this fixed absolute path, not from the add-on's own folder or
        /// the system search path. Every declaration in this class binds through this one constant,
        /// so changing it moves all of them together. The load happens lazily on the first call to
        /// any of these functions. A missing or unloadable library therefore shows up only then, as
        /// DllNotFoundException or BadImageFormatException, not when the add-on starts.
        /// </summary>
        private const string path = @"c:\reposit.60\projects\rplatnik\R2PApi.dll";

        /// <summary>
        /// Łączy się z domyślną bazą danych (MSSQL) opisaną w podanym pliku tekstowym
        /// </summary>
        /// <param name="IniPath">Ścieżka i nazwa pliku</param>
        /// <returns>True, jeżeli połączenie się udało</returns>
        [DllImport(path)]
        public static extern bool ConnectBin(string IniPath);

        /// <summary>
        /// Łączy się z dowolną bazą danych MSSQL
        /// </summary>
        /// <param name="DatabaseKind">Typ bazy danych. Dla MSSQL wartość parametru powinna wynosić 2</param>
        /// <param name="SQLDatabase">Aktywna baza danych</param>
        /// <param name="SQLServer">Serwer SQL</param>
        /// <param name="SQLPassword">Słowo kluczowe</param>
        /// <param name="SQLUser">Użytkownik SQL</param>
        /// <param name="SQLNTLog">Prawda, jeżeli połączenie ma być oparte na konta użytkownika Windows NT (uwzględniane, gdy SQLUser nie jest wpisany)</param>
        /// <returns>True, jeżeli połączenie się udało</returns>
        [DllImport(path)]
        public static extern bool LConnectBin(byte DatabaseKind, string SQLDatabase, string SQLServer, string SQLPassword, string SQLUser, bool SQLNTLog);

        /// <summary>
        /// Zwraca tekst ostatniego błędu bazy danych
        /// </summary>
        /// <param name="Value">Wypełniony tekstem błędu</param>
        /// <returns>True, jeżeli treść błędu pojawiła się w Value</returns>
        [DllImport(path)]
        public static extern bool GetLastError(StringBuilder Value);

        /// <summary>
        /// Podłącza pod serwer płatnika, nie tworząc połączenia z bazą danych
        /// Powinna być wywoływana na samym początku zadania importu danych
        /// </summary>
        /// <param name="UserName">Użytkownik</param>
        /// <param name="UserPassword">Hasło użytkownika</param>
        /// <returns>Identyfikator programu (1..N), lub -1 przy błędzie</returns>
        [DllImport(path)]
        public static extern int LoginUser(string UserName, string UserPassword);

        /// <summary>
        /// Podłącza pod serwer płatnika, nie tworząc połączenia z bazą danych
        /// Powinna być wywoływana na samym początku zadania importu danych
        /// </summary>
        /// <returns>Identyfikator programu (1..N), lub -1 przy błędzie</returns>
        [DllImport(path)]
        public static extern int LoginUserAsProgram();

        /// <summary>
        /// Zwalnia identyfikator programu, wygląda na wyjście z serwera płatnika
        /// </summary>
        /// <param name="UserName">Nazwa użytkownika, zwykle taka jak podczas rejestracji</param>
        /// <returns>True, gdy wszystko OK</returns>
        [DllImport(path)]
        public static extern bool LogoffUser(string UserName);

        /// <summary>
        /// Rejestruje połączenie z bazą danych DaneX, zgodnie z ide firmy podanym w parametrze
        ///  ide==0 - firma bieżąca
        /// </summary>
        /// <param name="FirmIde">Identyfikator firmy z tablicy firm</param>
        /// <returns>True, gdy wszystko OK</returns>
        [DllImport(path)]
        public static extern bool ConnectDaneX(int FirmIde);

        /// <summary>
        /// Otwiera tablicę danych do pracy
        /// </summary>
        /// <param name="TableName">Nazwa tablicy - losowa lub komunikatowa... punkty zaczepienia
        /// Losowe:
        ///   DaneX: NiezCtrl1, NiezCtrl2, NiezCtrl3, NiezCtrl4, NiezCtrl5, SStopa, Uzytkownik_AnalitykaVN, Uzytkownik_Config, Uzytkownik_Daty, Uzytkownik_MenuExt, Uzytkownik_Ustawienia
        ///   Bin: ParamD (alias Parametry), 
        /// Malsze:
        ///   Ulga
        /// </param>
        /// <param name="DisableAfterOpen">Po otwarciu tablica zostanie wyłączona (TableDisableEvents(Handle,true) - zdarzenia nie są wywoływane</param>
        /// <returns>Handle tablicy (1..N), które jednoznacznie ją identyfikuje, względem aktualnie otwartych tablic, lub -1, jeżeli wystąpił błąd</returns>
        [DllImport(path)]
        public static extern int OpenTable(string TableName, bool DisableAfterOpen = false);

        /// <summary>
        /// Otwiera tablicę danych do pracy; wersja rozszerzona o filtr
        /// </summary>
        /// <param name="TableName">Nazwa tablicy - losowa lub komunikatowa... punkty zaczepienia
        /// Losowe:
        ///   DaneX: NiezCtrl1, NiezCtrl2, NiezCtrl3, NiezCtrl4, NiezCtrl5, SStopa, Uzytkownik_AnalitykaVN, Uzytkownik_Config, Uzytkownik_Daty, Uzytkownik_MenuExt, Uzytkownik_Ustawienia
        ///   Bin: ParamD (alias Parametry), 
        /// Malsze:
        ///   Ulga
        /// </param>
        /// <param name="DisableAfterOpen">Po otwarciu tablica zostanie wyłączona (TableDisableEvents(Handle,true) - zdarzenia nie są wywoływane</param>
        /// <param name="Filter">Filtr określający warunki dla zapisów, które mają być otwarte na tablicy; poprawny warunek SELECT z pominięciem słowa kluczowego WHERE</param>
        /// <returns>Handle tablicy (1..N), które jednoznacznie ja identyfikuje, względem aktualnie otwartych tablic, lub -1, jeżeli wystąpił błąd</returns>
        [DllImport(path)]
        public static extern int OpenTableEx(string TableName, bool DisableAfterOpen, string Filter);

        /// <summary>
        /// Zamyka tablicę
        /// </summary>
        /// <param name="Handle">Handle wcześniej otwartej tablicy
        /// Można przekazać jako handle -1 (losowa tablica), jeżeli ma być zamknięta ostatnio +otwarta tablica</param>
        [DllImport(path)]
        public static extern void TableClose(int Handle);

        /// <summary>
        /// Zamyka wszystkie aktualnie otwarte tablice, wygląda trochę na to, ze usuwane są także wszystkie tablice ze wskaźnika TStaticTable
        /// </summary>
        [DllImport(path)]
        public static extern void CloseAllTables();

        /// <summary>
        /// Zwraca liczbę wszystkich rekordów w tablicy Handle
        /// </summary>
        /// <param name="Handle">Handle wcześniej otwartej tablicy
        /// Można przekazać jako handle -1 (losowa tablica), jeżeli ma być zamknięta ostatnio +otwarta tablica</param>
        /// <returns>Liczba rekordów, lub -1, jeżeli tablica nie zawiera TQuery lub TTable</returns>
        [DllImport(path)]
        public static extern int TableRecordCount(int Handle);

        /// <summary>
        /// Uporządkowanie danych tablicy, zgodnie z polami indeksu
        /// Funkcja nie działa dla funkcji opartych na zapytaniach SQL - Uporządkowanie zapytania powinno się wykonać podczas jego tworzenia
        /// </summary>
        /// <param name="Handle">Handle wcześniej otwartej tablicy
        /// Można przekazać jako handle -1 (losowa tablica), jeżeli ma być zamknięta ostatnio +otwarta tablica</param>
        /// <param name="IndexFieldNames">Zestaw nazw pól tablicy lub oznaczeń INDEX</param>
        /// <returns>True, jeżeli wszystko OK</returns>
        [DllImport(path)]
        public static extern bool TableOrder(int Handle, string IndexFieldNames);

        /// <summary>
        /// Przejście na pierwszy rekord w tablicy
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        [DllImport(path)]
        public static extern void TableFirst(int Handle);

        /// <summary>
        /// Przejście na ostatni zapis w tablicy
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        [DllImport(path)]
        public static extern void TableLast(int Handle);

        /// <summary>
        /// Przejście na kolejny zapis w tablicy
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        [DllImport(path)]
        public static extern void TableNext(int Handle);

        /// <summary>
        /// Przejście na poprzedni zapis w tablicy
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        [DllImport(path)]
        public static extern void TablePrior(int Handle);

        /// <summary>
        /// Sprawdza, czy wskaźnik wskazuje początek tablicy
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <returns>True, gdy wskaźnik w BOF</returns>
        [DllImport(path)]
        public static extern bool TableBOF(int Handle);

        /// <summary>
        /// Sprawdza, czy wskaźnik w tablic wskazuje zapis za ostatnim rekordem
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <returns>True, gdy TableEOF(Handle)==True</returns>
        [DllImport(path)]
        public static extern bool TableEOF(int Handle);

        /// <summary>
        /// Przesunięcie wskaźnika na zdefiniowany zapis;dla tablic Bin metoda wprowadza filtr do danych tablicy, dlatego nie zachodzi zmiana struktury i nie można odwoływać się do danych skojarzonych dla Lookups (np. tColumns.OpisColumns)
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="KeyFields">Pola klucza, np. "FirmaIde" (gdy kilka pól klucza, to rozdzielamy je przecinkami, bez spacji)</param>
        /// <param name="KeyValues">Zwykle tablica obiektów! Aktualne wartości pól klucza
        /// E.g. gdy jedno pole "FirmaIde":  (object)FirmaIde
        /// E.g. gdy dwa pola "FirmaIde,PracIde": new object[]{(object)FirmaIde, (object)PracIde}
        /// Warto zauważyć, ze gdy tablica oparta na TQuery, to w zapytaniu SELECT należy wybrać co najmniej pola składowe klucza, inaczej funkcja nie zadziała
        /// W przypadku, gdy klucz nie jest prosty (nie zawiera w składzie pól INTEGER lub BIGINT, to wypadałoby wybrać je wszystkie
        /// </param>
        /// <param name="Ref">True, gdy wykorzystywane mają być REFERENCE</param>
        /// <returns>True, jeżeli udało się odszukać zapis odpowiadający kluczowi KeyFields:KeyValues</returns>
        [DllImport(path, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        public static extern bool TableLocate(int Handle, string KeyFields, [MarshalAs(UnmanagedType.Struct)] object KeyValues, bool Ref = false);

        /// <summary>
        /// Zwraca numer bieżącego zapisu
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <returns>Numer zapisu 0..N-1(tylko nie dla tablic TQuery oraz TQueryBin, dla których nie zawsze funkcja zadziała)</returns>
        [DllImport(path)]
        public static extern int TableRecNo(int Handle);

        /// <summary>
        /// Zwraca czy bieżący rekord jest zaznaczony
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <returns>True, gdy jest zaznaczony</returns>
        [DllImport(path)]
        public static extern bool TableSelectedRecord(int Handle);

        /// <summary>
        /// Tworzy nowy rekord (wstawianie do tablicy)
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <returns>True, gdy operacja udana</returns>
        [DllImport(path)]
        public static extern bool TableInsert(int Handle);

        /// <summary>
        /// Włącza możliwość edycji rekordu
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <returns>True, gdy operacja udana</returns>
        [DllImport(path)]
        public static extern bool TableEdit(int Handle);

        /// <summary>
        /// Zatwierdza zmiany w rekordzie
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <returns>True, gdy operacja udana</returns>
        [DllImport(path)]
        public static extern bool TablePost(int Handle);

        /// <summary>
        /// Anuluje zmiany w rekordzie
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <returns>True, gdy operacja udana</returns>
        [DllImport(path)]
        public static extern bool TableCancel(int Handle);

        /// <summary>
        /// Usuwa rekord
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <returns>True, gdy operacja udana</returns>
        [DllImport(path)]
        public static extern bool TableDelete(int Handle);

        /// <summary>
        /// Pobiera bieżący stan rekordu
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <returns>0 - Browse, 1 - Edit, 2 - Insert, 3 - błąd</returns>
        [DllImport(path)]
        public static extern int TableState(int Handle);

        /// <summary>
        /// Funkcja pozwala wstrzymać wykonywanie zdarzeń przez bibliotekę, co przyśpiesza proces wstawiania, usuwania danych (w szczególności do tablic z OnCalcFields)
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Value">True, aby zdarzenia nie były wywoływane</param>
        /// <returns>True, gdy operacja udana</returns>
        [DllImport(path)]
        public static extern bool TableDisableEvents(int Handle, bool Value);

        /// <summary>
        /// Funkcja pozwala wstrzymać wykonywanie zdarzeń MasterDetail przez bibliotekę, co przyśpiesza proces wstawiania, usuwania danych 
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Value">True, aby zdarzenia MasterDetail nie były wywoływane</param>
        /// <returns>True, gdy operacja udana</returns>
        [DllImport(path)]
        public static extern bool TableDisableMasterDetail(int Handle,  bool Value);

        /// <summary>
        /// Zwraca nazwę DBName danej tablicy
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Value">Bufor tekstowy (odpowiednio dużo miejsca - nie można za mało)</param>
        /// <returns>True, gdy operacja udana, w Value zwracany jest tekst</returns>
        [DllImport(path)]
        public static extern bool GetTableDBName(int Handle, StringBuilder Value);

        /// <summary>
        /// Zwraca tekst zapytania SQL dla otwartego zapytania
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Value">Bufor tekstowy (odpowiednio dużo miejsca - nie można za mało)</param>
        [DllImport(path)]
        public static extern void GetTableSQL(int Handle, StringBuilder Value);

        /// <summary>
        /// Podstawienie danego parametru w zapytaniu SQL (dla zdefiniowanych in extenso parametrów w tekście zapytania) roboczemu zapytaniu.
        /// Metoda wykorzystywana także dla tablic ze standardowego katalogu tablic, np. TablicaPlatnikow
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Param">Numer kolejny parametru, liczony od 1 do N</param>
        /// <param name="Value">Wartość dla parametru - preferowany w tym miejscu typ inteligentny -> zmienne typu object, które pobrane za pomocą GetTableFieldX, odpowiednio obsługują wyszczególnione typy danych</param>
        [DllImport(path)]
        public static extern void TableSetParam(int Handle, int Param, [MarshalAs(UnmanagedType.Struct)] object Value);

        /// <summary>
        /// Ponowne otwarcie zapytania w efekcie zmian w parametrach zapytania SQL lub przy innym stanie zapytania SQL
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        [DllImport(path)]
        public static extern void TableRequery(int Handle);

        /// <summary>
        /// Odświeżenie pól zapytania
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Lookups">True, gdy wykorzystywane mają być Lookups</param>
        /// <param name="Force">Wymuszenie odświeżenia (nawet, gdy zapytanie nie zostało zamknięte)</param>
        [DllImport(path)]
        public static extern void TableRefresh(int Handle, bool Lookups = false, bool Force = false);

        /// <summary>
        /// Zwraca wewnętrzną nazwę pola na podstawie nazwy wewnętrznej
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="DisplName">Nazwa wewnętrzna pola</param>
        /// <param name="Value">Zwracany tekst</param>
        /// <returns>True, gdy operacja udana, w Value pojawi się tekst</returns>
        [DllImport(path)]
        public static extern bool GetTableFieldName(int Handle, string DisplName, StringBuilder Value);

        /// <summary>
        /// Zwraca wartość pola jako tekst
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Name">Nazwa pola bazy danych</param>
        /// <param name="Value">Bufor tekstowy (musi być odpowiednio dużo miejsca)</param>
        /// <returns>True, gdy operacja udana; bufor Value wypełniony wartością</returns>
        [DllImport(path)]
        public static extern bool GetTableFieldAsString(int Handle, string Name, StringBuilder Value);

        /// <summary>
        /// Zwraca wartość pola jako liczbę całkowitą
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Name">Nazwa pola bazy danych</param>
        /// <returns>Wartość pola</returns>
        [DllImport(path)]
        public static extern int GetTableFieldAsInteger(int Handle, string Name);

        /// <summary>
        /// Zwraca wartość pola jako wartość logiczną
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Name">Nazwa pola bazy danych</param>
        /// <returns>Wartość pola</returns>
        [DllImport(path)]
        public static extern bool GetTableFieldAsBoolean(int Handle, string Name);

        /// <summary>
        /// Zwraca wartość pola jako liczbę dziesiętną
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Name">Nazwa pola bazy danych</param>
        /// <returns>Wartość pola</returns>
        [DllImport(path)]
        public static extern double GetTableFieldAsFloat(int Handle, string Name);

        /// <summary>
        /// Zwraca bufor bajtowy zawierający wartość pola
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Name">Nazwa pola bazy danych</param>
        /// <param name="Buffer">Niezainicjowane pole bajtowe (nullptr)</param>
        /// <returns>True, gdy operacja udana. Jeżeli wartość pola jest pollem BLOB znajduje się w buforze Buffer</returns>
        [DllImport(path)]
        public static extern bool GetTableFieldAsBytes(int Handle, string Name, IntPtr Buffer);

        /// <summary>
        /// Wstawia do pola wartość tekstową
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Name">Nazwa pola bazy danych</param>
        /// <param name="Value">Tekst wstawiany do pola</param>
        /// <returns>True, gdy operacja udana</returns>
        [DllImport(path)]
        public static extern bool SetTableFieldAsString(int Handle, string Name, string Value);

        /// <summary>
        /// Wstawia do pola wartość całkowitą
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Name">Nazwa pola bazy danych</param>
        /// <param name="Value">Wartość wstawiana do pola</param>
        /// <returns>True, gdy operacja udana</returns>
        [DllImport(path)]
        public static extern bool SetTableFieldAsInteger(int Handle, string Name, int Value);

        /// <summary>
        /// Wstawia do pola wartość logiczną
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Name">Nazwa pola bazy danych</param>
        /// <param name="Value">Wartość wstawiana do pola</param>
        /// <returns>True, gdy operacja udana</returns>
        [DllImport(path)]
        public static extern bool SetTableFieldAsBoolean(int Handle, string Name, bool Value);

        /// <summary>
        /// Wstawia do pola wartość dziesiętną
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Name">Nazwa pola bazy danych</param>
        /// <param name="Value">Wartość wstawiana do pola</param>
        /// <returns>True, gdy operacja udana</returns>
        [DllImport(path)]
        public static extern bool SetTableFieldAsFloat(int Handle, string Name, double Value);

        /// <summary>
        /// Wstawia do pola wartość bajtową
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Name">Nazwa pola bazy danych</param>
        /// <param name="Buffer">Inicjowany wcześniej bufor bajtowy</param>
        /// <returns>True, gdy operacja udana</returns>
        [DllImport(path)]
        public static extern bool SetTableFieldAsBytes(int Handle, string Name, IntPtr Buffer);

        /// <summary>
        /// Najlepiej, gdy celem jest wypełnienie ComboBox-a z takim samym rozmiarem, jakie mają TDBComboBox -> tylko wtedy lepiej z klawisza wartość odpowiada pozycji ComboBoxa
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Name">Nazwa pola tablicy</param>
        /// <param name="Value">Bufor tekstowy wypełniony wartościami (separatorem jest znak #13)</param>
        /// <returns>True, gdy operacja udana</returns>
        [DllImport(path)]
        public static extern bool GetTableFieldStrings(int Handle, string Name, StringBuilder Value);
        
        /// <summary>
        /// Podobnie jak wyżej, jednak najlepiej zastosować, gdy celem jest wypełnienie ComboBox-a bez znajomości jego rozmiaru
        /// </summary>
        /// <param name="Handle">Jak wyżej</param>
        /// <param name="Name">Nazwa pola tablicy</param>
        /// <param name="Value">Bufor tekstowy wypełniony wartościami (separatorem jest znak #13)</param>
        /// <returns>True, gdy operacja udana</returns>
        [DllImport(path)]
        public static extern bool GetTableFieldValues(int Handle, string Name, StringBuilder Value);

        /// <summary>
        /// Tworzy system plac i płac, o ile nie był wcześniej utworzony, w bieżącym module
        /// </summary>
        /// <returns>True, gdy wszystko poszło OK</returns>
        [DllImport(path)]
        public static extern bool CreatePolaSys();

        /// <summary>
        /// Zwalnia system plac i płac, o ile nie był wcześniej zwolniony, w bieżącym module
        /// </summary>
        /// <returns>True, gdy wszystko poszło OK</returns>
        [DllImport(path)]
        public static extern bool FreePolaSys();

        /// <summary>
        /// Pobiera wstępnie zdefiniowane parametry karty pracy
        /// </summary>
        /// <param name="Par">Określa ustawienie do pobrania 0 - ksTdNieprzep
        ///                                                   1 - ksTdKoniec
        ///                                                   2 - ksDniRob
        ///                                                   3 - ksDniPracow
        ///                                                   4 - ks8godzTyg
        ///                                                   5 - ksNMdGodz
        /// </param>
        /// <returns>Liczba całkowita</returns>
        [DllImport(path)]
        public static extern int GetKartaPracyParams(int Par);

        /// <summary>
        /// Pobiera dane tablicy dni specjalnych dla danego miesiąca
        /// </summary>
        /// <param name="Name">Określa nazwę tablicy 
        /// 0 - base.TablicaDniSpecjalnychPrac
        /// 1 - base.TablicaDniSpecjalnych
        /// </param>
        /// <param name="Year">Rok</param>
        /// <param name="Month">Miesiąc</param>
        [DllImport(path)]
        public static extern void GetCalendarForKartaPracy(string Name, int Year, int Month);

        /// <summary>
        /// Funkcja zwraca tabelę 24xN komórek - dla każdego dnia danego miesiąca; dla 0..23 x 0 - tekst powiadomieniowy
        /// Sama tabela alokowana musi być przez GetMem i dostęp do komórek odbywa się za pomocą arytmetyki wskaźnikowej (Delphi: P+I*8)
        /// </summary>
        /// <param name="Year">Rok</param>
        /// <param name="Month">Miesiąc</param>
        /// <param name="P">Taka tablica, wielkość: (31+1)*24*8</param>
        [DllImport(path)]
        public static extern void GetKartaPracy(int Year, int Month, IntPtr P);

        /// <summary>
        /// Przypisuje wartości do informacji
        /// </summary>
        /// <param name="P">IntPtr zawierające wartości rolboczej tablicy</param>
        [DllImport(path)]
        public static extern void SetKartaPracy(IntPtr P);


        /// <summary>
        /// Day is a 32-bit integer passed through unchanged. No result is returned, so any effect
        /// is visible only through later calls into the library.
        /// </summary>
        [DllImport(path)]
        public static extern void GetECP(int Day);


        /// <summary>
        /// Has the same single Day argument as GetECP and likewise returns nothing.
        /// </summary>
        [DllImport(path)]
        public static extern void AnalyzeECP(int Day);


        /// <summary>
        /// Mode, Day and What are passed through to native code as plain 32-bit integers. This
        /// declaration puts no range on them.
        /// </summary>
        [DllImport(path)]
        public static extern int GetKPDay(int Mode, int Day, int What);


        /// <summary>
        /// Shares its three leading arguments with GetKPDay, so a value written here for a given
        /// Mode, Day and What is meant to be addressed the same way when it is read back. Value is
        /// a 32-bit integer.
        /// </summary>
        [DllImport(path)]
        public static extern void SetKPDay(int Mode, int Day, int What, int Value);

        /// <summary>
        /// Takes no arguments and returns nothing. It works only on state already held inside the
        /// library, so whatever it depends on has to be set up by earlier calls.
        /// </summary>
        [DllImport(path)]
        public static extern void LiczNadgodziny();

        /// <summary>
        /// Pobiera dane parametrów zatrudnienia ze słownika zatrudnień, dane w pamięci
        /// </summary>
        /// <param name="Nazwa">Nazwa zatrudnienia tak samo jak w tablicy słownikowej, słownikowaj zatrudnień - TabliczaSlZatr</param>
        /// <returns>True, gdy wszystko poszło poprawnie</returns>
        [DllImport(path)]
        public static extern bool GetZatrIndParams(string Nazwa);

        /// <summary>
        /// Zwraca (przypuszczalnie godziny) urlopu pozotałego
        /// </summary>
        /// <param name="Rodzaj">Rodzaj urlopu: 1 - na żądanie, 2 - bezpłatny, 3 - szkoleniowy, 4 - okolicznościowy, 8 - podwyższony wymiar</param>
        /// <param name="Year">Rok</param>
        /// <param name="Godz8Days">Bufor tekstowy</param>
        [DllImport(path)]
        public static extern int GetGodzUrlPozostalo(int Rodzaj, int Year, StringBuilder Godz8Days);


        /// <summary>
        /// This passes a DateTime straight to native code. The default P/Invoke marshaling sends it
        /// as an OLE Automation DATE, a double day count. That matches the explicit ToOADate
        /// conversion the table-field date wrappers below perform.
        /// </summary>
        [DllImport(path)]
        public static extern bool DostepnaData(string Nazwa, DateTime Data);

        /// <summary>
        /// The connection string is written into Value. The caller must give the StringBuilder
        /// enough Capacity beforehand; the declaration returns no length or status to show that the
        /// text was cut short.
        /// </summary>
        [DllImport(path)]
        public static extern void GetBinConnectionString(StringBuilder Value);


        /// <summary>
        /// Works the same way as the Bin connection string above: the caller sizes the buffer, and
        /// no status is returned.
        /// </summary>
        [DllImport(path)]
        public static extern void GetDaneXConnectionString(StringBuilder Value);


        /// <summary>
        /// The caller sizes the buffer, as for the connection strings above; the native side writes
        /// the format into it.
        /// </summary>
        [DllImport(path)]
        public static extern void GetSQLDateFormat(StringBuilder Value);


        /// <summary>
        /// Value is filled by native code. Its Capacity must be set large enough before the call,
        /// because the marshaller hands over only a buffer of that size. DefaultValue is what lands
        /// in Value when the section or key is missing.
        /// </summary>
        [DllImport(path)]
        public static extern void GetUserIniString(string Section, string Ident, string DefaultValue, StringBuilder Value);

        /// <summary>
        /// Pobiera wartość całkowitoliczbową parametru z pliku inicjalizacyjnego użytkownika
        /// </summary>
        /// <param name="Section">Sekcja pliku inicjalizacyjnego</param>
        /// <param name="Ident">Identyfikator</param>
        /// <param name="DefaultValue">Wartość zwracana, gdy nie powiedzie się pobranie iindentyfikatora</param>
        /// <returns>Wartość zidentyfikatora, lub wartość parametru DefaultValue</returns>
        [DllImport(path)]
        public static extern int GetUserIniInt(string Section, string Ident, int DefaultValue);

        /// <summary>
        /// The bool return value and the bool parameter are marshaled as 4-byte Win32 BOOL values,
        /// which is the P/Invoke default. A nonzero native result reads as true.
        /// </summary>
        [DllImport(path)]
        public static extern bool GetUserIniBool(string Section, string Ident, bool DefaultValue);

        /// <summary>
        /// The ini date comes back as a raw double in the same OLE Automation day format as the
        /// table date fields. Converting it to DateTime needs DateTime.FromOADate, and DefaultValue
        /// must be given in that format too.
        /// </summary>
        [DllImport(path)]
        public static extern double GetUserIniDate(string Section, string Ident, double DefaultValue);

        /// <summary>
        /// No parameters. The bool result is marshaled from a 4-byte Win32 BOOL, like the other
        /// bool-returning imports that have no MarshalAs attribute.
        /// </summary>
        [DllImport(path)]
        public static extern bool CheckServer();

        /// <summary>
        /// Tworzy zadanie na serwerze płatnika
        /// </summary>
        /// <param name="Ide">Identyfikator zadania, wg tablicy JobSetup.Ide</param>
        /// <param name="Params">Parametry przekazywane do zadania; rozdzielone przecinkami; zadanie mogą być różnie potraktowane wg ich ilości; można umieszczać parametry jako procent + nazwa + procent</param>
        /// <returns>Identyfikator zadania serwera, lub -1, gdy wystąpił błąd</returns>
        [DllImport(path)]
        public static extern int CreateJob(int Ide, string Params);

        /// <summary>
        /// Tworzy zadanie wydruku na serwerze płatnika - ogólniejsza wersja funkcji createprintjob; generuje taką samą funkcjonalność Import Manager, gdzie tworzenie wydruku i potem jego zwalnianie za pomocą releasejob, jest całkowicie zarządzane pod kątem serwera płatnika
        /// </summary>
        /// <param name="Doc">Tworzony raport - dla dodatków 0</param>
        /// <param name="Rml">Ścieżka pliku raportu RML; ścieżka absolutna lub atrybut stałej folderu płatnika - #D:temp:default.rml </param>
        /// <param name="TN1">Nazwa tabeli głównej</param>
        /// <param name="TN2">Nazwa tabeli podrzędnej</param>
        /// <param name="TN3">Nazwa tabeli drugorzędnej</param>
        /// <param name="TN4">Nazwa tabeli trzeciorzędnej</param>
        /// <param name="Id1">Identyfikator w tabeli głównej na którym stoi wskaźnik</param>
        /// <param name="Id2">Identyfikator w tabeli pomocniczej na którym stoi wskaźnik</param>
        /// <param name="Id3">Identyfikator w tabeli trzeciorzędnej na którym stoi wskaźnik</param>
        /// <param name="Id4">Identyfikator w tabeli 4 na którym stoi wskaźnik</param>
        /// <param name="Params">Parametry przekazywane do zadania; rozdzielone przecinkami; zadanie mogą być różnie potraktowane wg ich ilości; można umieszczać parametry jako procent + nazwa + procent</param>
        /// <returns>Identyfikator zadania serwera, lub -1, gdy wystąpił błąd</returns>
        [DllImport(path)]
        public static extern int CreatePrintJob(int Doc, string Rml, string TN1, string TN2, string TN3, string TN4, int Id1, int Id2, int Id3, int Id4, string Params);

        /// <summary>
        /// TimeOut's default of 5000 is an optional-parameter constant. It is compiled into each
        /// caller's call site, so changing it here affects only callers that are recompiled. Handle
        /// is the job identifier from CreateJob or CreatePrintJob, which return -1 on error. That
        /// -1 should not be passed here.
        /// </summary>
        [DllImport(path)]
        public static extern bool WaitForJob(int Handle, int TimeOut = 5000);

        /// <summary>
        /// Zapisuje otwarte zadanie (CreatePrintJob) do  podanego pliku w postaci tekstowej
        /// </summary>
        /// <param name="Handle">Otwarte zadanie</param>
        /// <param name="FileName">Nazwa i lokalizacja pliku</param>
        /// <returns>True, gdy wszystko ok</returns>
        [DllImport(path)]
        public static extern bool SavePrintJobToFile(int Handle, string FileName);

        /// <summary>
        /// Zwalnia utworzone zadanie na serwerze płatnika
        /// </summary>
        /// <param name="Handle">Identyfikator zadania otrzymany z funkcji createprintjob</param>
        /// <returns>True, gdy wszystko ok</returns>
        [DllImport(path)]
        public static extern bool ReleaseJob(int Handle);

        /// <summary>
        /// Ustawia nowe pozycje kontrolkę, która posiada rodzica
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ParentName">Nazwa kontrolki rodzica</param>
        /// <param name="L">Nowa pozycja X</param>
        /// <param name="T">Nowa pozycja Y</param>
        /// <param name="W">Nowa szerokość kontrolki</param>
        /// <param name="H">Nowa wysokość kontrolki</param>
        [DllImport(path)]
        public static extern void SetControlPosAndSize(string FormName, string ParentName, int L, int T, int W, int H);

        /// <summary>
        /// Funkcja dodaje przycisk do komponentu w dodatku, nie wymaga do tego celu funkcji pośredniczącej
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ParentName">Nazwa rodzica dla przycisku</param>
        /// <param name="ControlName">Nazwa kontrolki przycisku</param>
        /// <param name="Caption">Widoczny tekst na przycisku</param>
        /// <param name="L">Pozycja dodania przycisku X</param>
        /// <param name="T">Pozycja dodania przycisku Y</param>
        /// <param name="W">Szerokość przycisku - gdy brakuje, to domyślna szerokość -> 0</param>
        /// <param name="H">Wysokość przycisku - gdy brakuje, to domyślna szerokość -> 0</param>
        [DllImport(path)]
        public static extern void AddButton(string FormName, string ParentName, string ControlName, string Caption, int L, int T, int W, int H);

        /// <summary>
        /// Funkcja dodaje metkę do komponentu w dodatku
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ParentName">Nazwa rodzica dla metki</param>
        /// <param name="ControlName">Nazwa kontrolki metki</param>
        /// <param name="Caption">Widoczny tekst na kontrolce</param>
        /// <param name="L">Pozycja dodania przycisku X</param>
        /// <param name="T">Pozycja dodania przycisku Y</param>
        /// <param name="W">Szerokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        /// <param name="H">Wysokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        [DllImport(path)]
        public static extern void AddLabel(string FormName, string ParentName, string ControlName, string Caption, int L, int T, int W, int H);

        /// <summary>
        /// Funkcja dodaje DateEdit do komponentu w dodatku
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ParentName">Nazwa rodzica dla kontrolki</param>
        /// <param name="ControlName">Nazwa kontrolki</param>
        /// <param name="L">Pozycja dodania przycisku X</param>
        /// <param name="T">Pozycja dodania przycisku Y</param>
        /// <param name="W">Szerokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        /// <param name="H">Wysokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        [DllImport(path)]
        public static extern void AddDateEdit(string FormName, string ParentName, string ControlName, int L, int T, int W, int H);

        /// <summary>
        /// Funkcja dodaje edtk do komponentu w dodatku
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ParentName">Nazwa rodzica dla kontrolki</param>
        /// <param name="ControlName">Nazwa kontrolki</param>
        /// <param name="L">Pozycja dodania przycisku X</param>
        /// <param name="T">Pozycja dodania przycisku Y</param>
        /// <param name="W">Szerokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        /// <param name="H">Wysokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        [DllImport(path)]
        public static extern void AddEdit(string FormName, string ParentName, string ControlName, int L, int T, int W, int H);

        /// <summary>
        /// Funkcja dodaje edtk do komponentu w dodatku, służy wskazaniu dokumentów
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ParentName">Nazwa rodzica dla kontrolki</param>
        /// <param name="ControlName">Nazwa kontrolki</param>
        /// <param name="Filter">Parametr sterujący filtrowaniem wyświetlanie plików</param>
        /// <param name="L">Pozycja dodania przycisku X</param>
        /// <param name="T">Pozycja dodania przycisku Y</param>
        /// <param name="W">Szerokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        /// <param name="H">Wysokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        [DllImport(path)]
        public static extern void AddFileNameEdit(string FormName, string ParentName, string ControlName, string Filter, int L, int T, int W, int H);

        /// <summary>
        /// Funkcja dodaje edit combobox do komponentu w dodatku
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ParentName">Nazwa rodzica dla kontrolki</param>
        /// <param name="ControlName">Nazwa kontrolki</param>
        /// <param name="Data">Zestaw danych rozdzielone znakiem #13</param>
        /// <param name="L">Pozycja dodania przycisku X</param>
        /// <param name="T">Pozycja dodania przycisku Y</param>
        /// <param name="W">Szerokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        /// <param name="H">Wysokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        [DllImport(path)]
        public static extern void AddComboBox(string FormName, string ParentName, string ControlName, string Data, int L, int T, int W, int H);

        /// <summary>
        /// Funkcja dodaje metek, nazwę pola i nazwę bazy danych do komponentu w taki desen
        /// Metka(posiomo)----EDIT--- NazwaPola NazwaBazy  
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ParentName">Nazwa rodzica dla kontrolki</param>
        /// <param name="ControlName">Nazwa kontrolki</param>
        /// <param name="FieldName">Nazwa pola dopiwvjącego do podanej kontrolki</param>
        /// <param name="L">Pozycja dodania przycisku X</param>
        /// <param name="T">Pozycja dodania przycisku Y</param>
        /// <param name="W">Szerokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        /// <param name="H">Wysokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        [DllImport(path)]
        public static extern void AddDBEdit(string FormName, string ParentName, string ControlName, string FieldName, int L, int T, int W, int H);

        /// <summary>
        /// Funkcja tworzy menu dla komponentu
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ParentName">Nazwa rodzica dla kontrolki</param>
        /// <param name="Caption">Widoczny tekst</param>
        [DllImport(path)]
        public static extern void AddMenu(string FormName, string ParentName,string ControlName, string Caption);

        /// <summary>
        /// Funkcja tworzy strony tekstu dla komponentu
        ///                         ======== page  ---------
        ///                         ==Strona 1==   Strona 2-- ....
        ///                         ===============-----------
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ParentName">Nazwa rodzica dla kontrolki</param>
        /// <param name="ControlName">Nazwa kontrolki</param>
        /// <param name="L">Pozycja dodania przycisku X</param>
        /// <param name="T">Pozycja dodania przycisku Y</param>
        /// <param name="W">Szerokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        /// <param name="H">Wysokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        [DllImport(path)]
        public static extern void AddPageControl(string FormName, string ParentName, string ControlName, int L, int T, int W, int H);

        /// <summary>
        /// Dodaje zbiory stron razem z przypisaniem ich do komponentu
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ParentName">Nazwa rodzica kontrolki</param>
        /// <param name="ControlName">Nazwa kontrolki</param>
        /// <param name="Caption">Widoczny tekst</param>
        [DllImport(path)]
        public static extern void AddTabSheet(string FormName, string ParentName, string ControlName, string Caption);

        /// <summary>
        /// Dodaje do komponentu GroupBox - obłamuje część kontrolek
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ParentName">Nazwa rodzica kontrolki</param>
        /// <param name="ControlName">Nazwa kontrolki</param>
        /// <param name="Caption">Widoczny tekst przy grupowaniu</param>
        /// <param name="L">Pozycja dodania przycisku X</param>
        /// <param name="T">Pozycja dodania przycisku Y</param>
        /// <param name="W">Szerokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        /// <param name="H">Wysokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        [DllImport(path)]
        public static extern void AddGroupBox(string FormName, string ParentName, string ControlName, string Caption, int L, int T, int W, int H);

        /// <summary>
        /// Dodaje kontrolkę true/false do komponentu
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ParentName">Nazwa rodzica kontrolki</param>
        /// <param name="ControlName">Nazwa kontrolki</param>
        /// <param name="Caption">Widoczny tekst przy kontrolce</param>
        /// <param name="L">Pozycja dodania przycisku X</param>
        /// <param name="T">Pozycja dodania przycisku Y</param>
        /// <param name="W">Szerokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        /// <param name="H">Wysokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        [DllImport(path)]
        public static extern void AddCheckBox(string FormName, string ParentName, string ControlName, string Caption, int L, int T, int W, int H);

        /// <summary>
        /// Dodaje kontrolkę z pokrętłem do komponentu
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ParentName">Nazwa rodzica kontrolki</param>
        /// <param name="ControlName">Nazwa kontrolki</param>
        /// <param name="L">Pozycja dodania przycisku X</param>
        /// <param name="T">Pozycja dodania przycisku Y</param>
        /// <param name="W">Szerokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        /// <param name="H">Wysokość kontrolki - gdy brakuje, to domyślna szerokość -> 0</param>
        /// <param name="MinValue">Minimalna wartość - suwaczek</param>
        /// <param name="MaxValue">Maksymalna wartość - suwaczek</param>
        /// <param name="Increment">Przyrost wykorzystania pokrętła - suwaczek</param>
        [DllImport(path)]
        public static extern void AddSpinEdit(string FormName, string ParentName, string ControlName, int L, int T, int W, int H, int MinValue, int MaxValue, float Increment);

        /// <summary>
        /// Dodaje pozycję menu do głównego menu
        /// </summary>
        /// <param name="FormName">Nazwa komponentu będącego czymś w rodzaju TFormuLaczka zamykająca inne kontrolki</param>
        /// <param name="ControlName">Nazwa istniejącego kontrolki</param>
        /// <param name="ControlParent">Nazwa nadrzędna kontrolki</param>
        /// <param name="Caption">Widoczny tekst dla pozycji menu</param>
        /// <param name="Position">Pozycja w odniesieniu do istniejącej kontrolki</param>
        [DllImport(path)]
        public static extern void AddMenu(string FormName, string ControlName, string ControlParent, string Caption, int Position);

        /// <summary>
        /// Tworzy formę z wieloma bibliotekami, które komunikują ze sobą za pomocą danexa
        /// </summary>
        /// <param name="Name">Nazwa formy</param>
        /// <param name="Caption">Widoczny tekst na górnym pasku formy</param>
        /// <param name="Left">Pozycja L</param>
        /// <param name="Top">Pozycja T</param>
        /// <param name="Width">Szerokość forumlarza</param>
        /// <param name="Height">Wysokość forumlarza</param>
        [DllImport(path)]
        public static extern void ShowForm(string Name, string Caption, ushort Left, ushort Top, ushort Width, ushort Height);

        /// <summary>
        /// Zamyka formularz
        /// </summary>
        /// <param name="Name">Nazwa formularza do zamknięcia</param>
        [DllImport(path)]
        public static extern void CloseForm(string Name);

        /// <summary>
        /// Bliżej nieznana funkcja odświeża dane tablicy w formularzu
        /// </summary>
        /// <param name="TableName">Nazwa tablicy dla otwartego formularza</param>
        [DllImport(path)]
        public static extern void RefreshFormTable(string TableName);

        /// <summary>
        /// Inicjuje kolejkę komunikatów z pliku r2papi.dll
        /// Desyn komunikacji:
        ///   1) jako klient udostępnionego pliku r2papi.dll musi wywołać funkcję initmessagequeue - która zwraca false, o ile wcześniej nie został utworzony inny obiekt kolejki komunikatów
        ///   2) kolejka komunikatów komunikuje się z klasą ImportUserManager, za pomocą wskaźnika TMessageQueueObj i posiada podstawowe metody PutMessage oraz GetMessage 
        ///   3) kolejka komunikatów komunikuje się z dodatkiem za pomocą funkcji sendmessage oraz getmessage
        ///   4) wymiana danych odbywa się za pomocą struktury pcm
        ///   5) proces bmp przypisuje w strukturze pcm adres swojego okna, numer komunikatu, nazwę dodatku
        ///   6) proces dodatku za pomocą funkcji getmessage pobiera strukturę pcm w zależności od procu bmp, a następnie za pomocą procedury postmessage wstawia rezultat
        /// W bieżącym szkielecie funkcje "bmp jest aktywne" (AddonIsWorking), podkłada nazwę dodatku do struktury pcm
        /// Podkłada odpowiednią ścieżkę dla procesu bmp wskaźnik okna na którym pracuje dodatek
        /// </summary>
        /// <returns>False, gdy obiekt TMessageQueueObj już został utworzony - dalsza praca z plikiem nie ma sensu</returns>
        [DllImport(path)]
        public static extern bool InitMessageQueue();

        /// <summary>
        /// Najprostsza metoda odczytu kolejki komunikatów - odczyt ograniczony do:
        ///   -> procesu (bmp jako nadawcy komunikatu do dodatków)
        ///   -> nazwy dodatku
        /// </summary>
        /// <param name="P">Struktura wymiany danych</param>
        /// <returns>True, jeżeli komunikat nadaje proces bmp; jeżeli operacja udana to P zawiera komunikat do wykonania, jeżeli brak nowych komunikatów P zawiera informacje ze struktury MessagePCM</returns>
        [DllImport(path, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        public static extern bool GetMessage(ref PCM P);

        /// <summary>
        /// Procedura odczytu zawartości kolejki komunikatów
        ///   -> blokada kolejki komunikatów
        ///   -> odczyt kolejki komunikatów
        ///   -> odblokanie kolejki komunikatów
        ///   -> podstawienie wartości zwrócionych z odczytanego komunikatu bezpośrednio do struktury pcm
        /// </summary>
        /// <param name="P">Struktura wymiany danych</param>
        [DllImport(path, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        public static extern void SendMessage(ref PCM P);

        /// <summary>
        /// Kończy kolejkę komunikatów z plikiem r2papi.dll. W ostatecznym rezultacie wylogowuje użytkownika... a proces bmp poprawia sobie czas działania - który został zmniejszony, z powodu klienta odłączonego wcześniej
        /// Zwalnia na finiszu klasę ImportUserManger z pamięci
        /// </summary>
        [DllImport(path)]
        public static extern void DestroyMessageQueue();

        /// <summary>
        /// Podkłada nazwę dodatku do struktury pcm.
        /// Podkłada odpowiednią ścieżkę dla procesu bmp
        /// Podkłada wskaźnik okna na którym pracuje dodatek
        /// </summary>
        [DllImport(path)]
        public static extern void AddonIsWorking();

        /// <summary>
        /// Funkcja pobiera wartości string z danych formularza za pośrednictwem dodatków
        /// </summary>
        /// <param name="Form">Nazwa dodatku</param>
        /// <param name="Name">Nazwa kontrolki w danym dodatku</param>
        /// <param name="Value">Pole tekstowe, w którym umieszczona jest wartość kontrolki</param>
        [DllImport(path)]
        public static extern void GetControlAsString(string Form, string Name, StringBuilder Value);

        /// <summary>
        /// Funkcja pobiera wartości int z danych formularza za pośrednictwem dodatków
        /// </summary>
        /// <param name="Form">Nazwa dodatku</param>
        /// <param name="Name">Nazwa kontrolki w danym dodatku</param>
        /// <returns>
        /// Zmienna typu całkowitoliczbowego, w którym umieszczona jest wartość kontrolki
        /// </returns>
        [DllImport(path)]
        public static extern int GetControlAsInt(string Form, string Name);

        /// <summary>
        /// Procedura, która wyświetla informację za pomocą funkcji MessageBox
        /// </summary>
        /// <param name="Ide">Parametr sterujący wyświetlonym symbolem - wg standardu Windows
        /// 0 - Kropka
        /// 1 - Wykrzyknik
        /// 2 - Pytajnik
        /// 3 - Ręka zatrzymująca
        /// 4 - Informacja
        /// </param>
        /// <param name="Caption">Tekst informujący na pasku wyświetlonego okna</param>
        [DllImport(path)]
        public static extern void MessageBox(int Ide, string Caption);

        /// <summary>
        /// Zwraca wartość DateTime pola tablicy o podanej nazwie
        /// </summary>
        /// <param name="Handle">Handle wcześniej otwartej tablicy
        /// Można przekazać jako handle -1 (losowa tablica), jeżeli ma być zamknięta ostatnio +otwarta tablica</param>
        /// <param name="Name">Nazwa pola</param>
        /// <returns>Wartość pola uzyskana w wyniku konwersji wartości zmiennoprzecinkowej</returns>
        public static DateTime GetTableFieldAsDate(int Handle, string Name)
        {
            // The native value is an OLE Automation date: whole days since 30 Dec 1899, with the
            // fraction giving the time of day. For example, 2.5 becomes 1 Jan 1900 12:00 and 0
            // becomes 30 Dec 1899 00:00. DateTime.FromOADate throws ArgumentException if the
            // double lies outside the range DateTime can represent. Any failure value coming back
            // from the library surfaces here as an exception, not as a sentinel date.
            return DateTime.FromOADate(_GetTableFieldAsDate(Handle, Name));
        }

        /// <summary>
        /// Przypisuje wartość pola wartości o podanej nazwie
        /// </summary>
        /// <param name="Handle">Handle wcześniej otwartej tablicy
        /// Można przekazać jako handle -1 (losowa tablica), jeżeli ma być zamknięta ostatnio +otwarta tablica</param>
        /// <param name="Name">Nazwa pola</param>
        /// <param name="Value">Wartość przypisywana do pola</param>
        /// <returns>True, jeżeli operacja przebiegła pomyślnie</returns>
        public static bool SetTableFieldAsDate(int Handle, string Name, DateTime Value)
        {
            // The DateTime is converted to the same OLE Automation day count that the getter
            // reads, so a value written here reads back through GetTableFieldAsDate. A default
            // DateTime converts to 0.0, which the table stores as 30 Dec 1899. Kind is not taken
            // into account: local and UTC values with the same clock time give the same number.
            return _SetTableFieldAsDate(Handle, Name, Value.ToOADate());
        }

        /// <summary>
        /// The extern is private, and EntryPoint keeps it bound to the native export named
        /// GetTableFieldAsDate. This lets the public wrapper above use that name while taking and
        /// returning DateTime. Removing EntryPoint would make the runtime look for an export called
        /// _GetTableFieldAsDate.
        /// </summary>
        [DllImport(path, EntryPoint = "GetTableFieldAsDate")]
        private static extern double _GetTableFieldAsDate(int Handle, string Name);

        /// <summary>
        /// EntryPoint binds this private extern to the native SetTableFieldAsDate export, so the
        /// public wrapper can keep the native name. The double passed must be an OLE Automation
        /// date, as produced by ToOADate.
        /// </summary>
        [DllImport(path, EntryPoint = "SetTableFieldAsDate")]
        private static extern bool _SetTableFieldAsDate(int Handle, string Name, double Value);

        /// <summary>
        /// Struktura do wymiany danych pomiędzy programem płatnika, a modułem r2papi.dll
        /// </summary>
        public struct PCM
        {
            /// <summary>
            /// The struct has no StructLayout attribute, so C# lays it out sequentially and the
            /// marshaller uses Ansi strings. The native side sees 36 + 36 + 4 + 4 + 4 + 256 = 340
            /// bytes: Form at offset 0, Name at 36, Msg at 72, WParam at 76, LParam at 80 and
            /// SParam at 84. Reordering fields, changing a SizeConst or changing a field's type
            /// shifts every later offset and breaks GetMessage and SendMessage.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 36)]
            public string Form;     // Parametr otrzymywany tylko dla bmp, nazwa dodatku dla niego

            /// <summary>
            /// ByValTStr with SizeConst 36 is an inline character array that includes the
            /// terminating null, so at most 35 characters reach the native side. A longer string is
            /// cut off during marshaling without any error, so control names must fit.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 36)]
            public string Name;     // Nazwa kontrolki

            /// <summary>
            /// Msg, WParam and LParam are each 4 bytes wide, matching the native layout. Widening
            /// any of them, for example to IntPtr on a 64-bit process, changes the offset of
            /// SParam.
            /// </summary>
            public int Msg;         // Parametr otrzymywany tylko dla bmp, identyfikator procedury działania dodatku

            public int WParam;      // WParam przesłany z danym komunikatem WM_XXX

            public int LParam;      // LParam przesłany z danym komunikatem WM_XXX

            /// <summary>
            /// SParam is inline in the struct, like the two names above. It holds at most 255
            /// characters plus the terminator, and longer text is cut off during marshaling.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 256)]
            public string SParam;   // SParam przesłany z danym komunikatem WM_XXX
        }
    }
}
