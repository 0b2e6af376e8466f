/*
 * Runs a session against the R2PAPI library for leave requests: it connects and logs into one
 * company, finds a single employee, then adds a row to KARTA URLOPOWA or deletes, accepts or
 * rejects an existing one. Table handles returned by R2PAPI are kept in fields and reused by later
 * calls, and the one pca buffer carries error text and field values back from each call. Each
 * method that takes komunikat clears it first, writes a user-facing message into it, and returns
 * false at the first failed step. InsertWniosek relies on ZmienWniosek in mode 0 to remove a row
 * it has just posted once the leave limit turns out to be exceeded.
 */
using System;
using System.Text;

namespace RPlatnikAPI
{
    internal class Macros
    {
        /// <summary>
        /// Shared output buffer for R2PAPI calls, used for both error text and field values; each
        /// method reads it right after the call that filled it.
        /// </summary>
        private StringBuilder pca = new StringBuilder(16384);

        /// <summary>
        /// Handles from OpenTable and OpenTableEx; InitializeAll and LocatePrac treat a value of 0
        /// as a failed open.
        /// </summary>
        private int FirmT;
        private int PracT;
        private int ZatrT;
        private int KartaUrlopowaT;

        /// <summary>
        /// Doubles every single quote so the value fits inside the quoted literals of a filter,
        /// e.g. a'b becomes a''b; null is returned as null.
        /// </summary>
        private static string Quote(string value)
        {
            return value == null ? value : value.Replace("'", "''");
        }

        /// <summary>
        /// Steps run in order: connect, log in, parse the company number, connect to its data, open
        /// FIRMY. Every failure after a successful login calls LogoffUser before returning false.
        /// </summary>
        public bool InitializeAll(string Path, string UserName, string UserPassword, string NrFirmy, StringBuilder komunikat)
        {
            komunikat.Clear();
            long nr;
            if (R2PAPI.ConnectBin(Path) == false)
            {
                R2PAPI.GetLastError(pca);
                komunikat.Append(pca.ToString());
                return false;
            }
            if (R2PAPI.LoginUser(UserName, UserPassword) == 0)
            {
                R2PAPI.GetLastError(pca);
                komunikat.Append(pca.ToString());
                return false;
            }
            // The number parses as a long, and the (int) cast below keeps only the low 32 bits
            // under the default unchecked context, so 4294967297 becomes 1.
            if (long.TryParse(NrFirmy, out nr) == false)
            {
                R2PAPI.GetLastError(pca);
                komunikat.Append("Nieprawidłowy numer firmy");
                R2PAPI.LogoffUser("");
                return false;
            }
            if (R2PAPI.ConnectDaneX((int)nr) == false)
            {
                R2PAPI.GetLastError(pca);
                komunikat.Append(pca.ToString());
                R2PAPI.LogoffUser("");
                return false;
            }
            FirmT = R2PAPI.OpenTable("FIRMY",false);
            if (FirmT == 0)
            {
                R2PAPI.GetLastError(pca);
                komunikat.Append(pca.ToString());
                R2PAPI.LogoffUser("");
                return false;
            }
            // The NAZWA field of the current FIRMY row is appended to the confirmation message.
            R2PAPI.GetTableFieldAsString(FirmT, "NAZWA", pca);
            komunikat.Append("Podłączyłeś się do firmy: "+pca.ToString());
            return true;
        }

        /// <summary>
        /// Ends the session that InitializeAll opened: logs off, then closes every open table.
        /// </summary>
        public void FinalizeAll()
        {
            R2PAPI.LogoffUser("");
            R2PAPI.CloseAllTables();
        }

        /// <summary>
        /// The filter is chosen by which inputs are non-empty. Example: Nazwisko "X", Imie "" and
        /// Identyfikator "P7" skip the first two branches and give [Identyfikator]='P7'. A null
        /// argument is not equal to "", so it counts as given, and Quote's null concatenates as an
        /// empty literal ''.
        /// </summary>
        public bool LocatePrac(string Nazwisko, string Imie, string Identyfikator, StringBuilder komunikat)
        {
            
            komunikat.Clear();
            string filtr;
            if ((Nazwisko != "") && (Imie != "") && (Identyfikator != ""))
                filtr = "[Nazwisko]='" + Quote(Nazwisko) + "' AND [Imie]='" + Quote(Imie) + "' AND [Identyfikator]='" + Quote(Identyfikator) + "'";
            else if ((Nazwisko != "") && (Imie != ""))
                filtr = "[Nazwisko]='" + Quote(Nazwisko) + "' AND [Imie]='" + Quote(Imie) + "'";
            else if (Identyfikator != "")
                filtr = "[Identyfikator]='" + Quote(Identyfikator) + "'";
            else
            {
                komunikat.Append("Podaj nazwisko i imię pracownika lub jego identyfikator");
                return false;
            }
            // The filtered PRACOWNICY table must hold exactly one row; zero rows and more than one
            // row each get their own message.
            PracT = R2PAPI.OpenTableEx("PRACOWNICY", true , filtr);
            if (PracT == 0)
            {
                R2PAPI.GetLastError(pca);
                komunikat.Append(pca.ToString());
                return false;
            }
            if (R2PAPI.TableRecordCount(PracT) == 0)
            {
                komunikat.Append("Nie można zlokalizować pracownika");
                return false;
            }
            if (R2PAPI.TableRecordCount(PracT) > 1)
            {
                komunikat.Append("Nie można jednoznacznie zidentyfikować pracownika");
                return false;
            }
            // Opened with no filter; only the AzNazwa value of its current row is used below,
            // shown in brackets.
            ZatrT = R2PAPI.OpenTable("AKTUALNE ZATRUDNIENIE",true);
            if (ZatrT == 0)
            {
                R2PAPI.GetLastError(pca);
                komunikat.Append(pca.ToString());
                return false;
            }
            // Builds a message of the form "Zlokalizowałeś pracownika: A B (P7) [C]" from surname,
            // first name, identifier and AzNazwa.
            komunikat.Append("Zlokalizowałeś pracownika:");
            R2PAPI.GetTableFieldAsString(PracT, "Nazwisko", pca);
            komunikat.Append(" "+pca.ToString());
            R2PAPI.GetTableFieldAsString(PracT, "Imie", pca);
            komunikat.Append(" "+pca.ToString());
            R2PAPI.GetTableFieldAsString(PracT, "Identyfikator", pca);
            komunikat.Append(" ("+pca.ToString()+")");
            R2PAPI.GetTableFieldAsString(ZatrT, "AzNazwa", pca);
            komunikat.Append(" ["+pca.ToString()+"]");
            return true;
        }

        /// <summary>
        /// Inserts and posts a planned row first, then checks the remaining limit. When the limit
        /// is exceeded, it deletes the row again through ZmienWniosek and reports false.
        /// </summary>
        public bool InsertWniosek(DateTime DataOd, DateTime DataDo, int Rodzaj, StringBuilder komunikat)
        {
            komunikat.Clear();
            KartaUrlopowaT = R2PAPI.OpenTable("KARTA URLOPOWA", false);
            if (R2PAPI.TableInsert(KartaUrlopowaT) == false)
            {
                R2PAPI.GetLastError(pca);
                komunikat.Append(pca.ToString());
                return false;
            }
            // Of the three field setters, only the one for Do has its result checked; if it fails,
            // the pending insert is cancelled.
            R2PAPI.SetTableFieldAsInteger(KartaUrlopowaT, "R_DNIA", Rodzaj);
            R2PAPI.SetTableFieldAsDate(KartaUrlopowaT, "Od", DataOd);
            if (R2PAPI.SetTableFieldAsDate(KartaUrlopowaT, "Do", DataDo) == false)
            {
                R2PAPI.GetLastError(pca);
                komunikat.Append(pca.ToString());
                R2PAPI.TableCancel(KartaUrlopowaT);
                return false;
            }
            // Status 1 is the only status ZmienWniosek accepts, so the limit rollback below can
            // delete this row.
            R2PAPI.SetTableFieldAsInteger(KartaUrlopowaT, "STATUS", 1); //1-planowany
            if (R2PAPI.TablePost(KartaUrlopowaT) == false)
            {
                R2PAPI.GetLastError(pca);
                komunikat.Append(pca.ToString());
                R2PAPI.TableCancel(KartaUrlopowaT);
                return false;
            }
            // tu następuje sprawdzenie limitu
            if (R2PAPI.GetGodzUrlPozostalo(Rodzaj, DataOd.Year, pca) < 0)
            {
                // Mode 0 locates the row by DataOd and checks the same DataDo and Rodzaj that were
                // just written.
                if (ZmienWniosek(0, DataOd, DataDo, Rodzaj, komunikat) == true)
                {
                    // Read again after the deletion, so both the text in pca and the hour count
                    // leave out the rejected request.
                    int pozostalo = R2PAPI.GetGodzUrlPozostalo(Rodzaj, DataOd.Year, pca);
                    komunikat.Clear();
                    komunikat.Append("Wniosek nie został zapisany, gdyż przekroczony został limit urlopu. W roku " + DataOd.Year.ToString()
                                     + " pozostało do wykorzystania: " + pca.ToString() + " (" + pozostalo.ToString() + " godzin).");
                }
                else
                {
                    // Replaces the failure text written by ZmienWniosek with a message that the
                    // row stays saved.
                    komunikat.Clear();
                    komunikat.Append("Błąd!!! Wniosek mimo przekroczonego limitu urlopu został zapisany, ale wystąpił problem z jego usunięciem");
                }
                return false;
            }
            komunikat.Append("Wniosek został zapisany");
            return true;
        }

        /// <summary>
        /// Locates the row whose Od equals DataOd and checks the period, the leave kind and status
        /// 1. It then deletes the row or sets its new status. A Mode outside 0–2 returns false and
        /// leaves komunikat empty.
        /// </summary>
        public bool ZmienWniosek(int Mode, DateTime DataOd, DateTime DataDo, int Rodzaj, StringBuilder komunikat)
        {
            //Mode 0 - casowanie wniosku, Mode-1 - akceptacja wniosku, Mode 2 - odrzucenie wniosku
            komunikat.Clear();
            string rodz, wynik;
            switch (Mode)
            {
                case 0:
                    rodz = "kasować";
                    wynik = "skasowany";
                    break;
                case 1:
                    rodz = "akceptować";
                    wynik = "zaakceptowany";
                    break;
                case 2:
                    rodz = "odrzucić";
                    wynik = "odrzucony";
                    break;
                default:
                    return false;
            }
            // Suffix 1 marks the located row and suffix 2 the row after it.
            DateTime DataDo1, DataOd2, DataDo2;
            int Rodzaj1, Rodzaj2;
            int Status1, Status2, NowyStatus;
            KartaUrlopowaT = R2PAPI.OpenTable("KARTA URLOPOWA", false);
            if (R2PAPI.TableLocate(KartaUrlopowaT, "Od", DataOd, false) == false)
            {
                R2PAPI.GetLastError(pca);
                komunikat.Append(pca.ToString());
                return false;
            }
            Rodzaj1 = R2PAPI.GetTableFieldAsInteger(KartaUrlopowaT, "R_DNIA");
            DataDo1 = R2PAPI.GetTableFieldAsDate(KartaUrlopowaT, "Do");
            Status1 = R2PAPI.GetTableFieldAsInteger(KartaUrlopowaT, "STATUS");
            // When the located row ends before DataDo, the request is treated as continuing in the
            // next row, which must start the day after the located row ends. The two rows are
            // checked together and changed together.
            if ((DataDo1 < DataDo) && (R2PAPI.TableEOF(KartaUrlopowaT) == false))
            {
                // Example: a request from day 1 to day 10 stored as rows for days 1–5 and 6–10.
                // DataDo1 is day 5, so the next row must start on day 6 and end on day 10.
                R2PAPI.TableNext(KartaUrlopowaT);
                Rodzaj2 = R2PAPI.GetTableFieldAsInteger(KartaUrlopowaT, "R_DNIA");
                DataOd2 = R2PAPI.GetTableFieldAsDate(KartaUrlopowaT, "Od");
                DataDo2 = R2PAPI.GetTableFieldAsDate(KartaUrlopowaT, "Do");
                Status2 = R2PAPI.GetTableFieldAsInteger(KartaUrlopowaT, "STATUS");
                // Returns the cursor to the located row, so the edit or delete below starts there.
                R2PAPI.TablePrior(KartaUrlopowaT);
                if ((DataOd2 != DataDo1.AddDays(1)) || (DataDo2 != DataDo))
                {
                    komunikat.Append("Podany okres nie pokrywa się o okresem wniosku");
                    return false;
                }
                // Both rows must match the requested kind and both must be planned (status 1); one
                // mismatched row blocks the whole change.
                if ((Rodzaj1 != Rodzaj) || (Rodzaj2 != Rodzaj))
                {
                    komunikat.Append("Można "+rodz+" tylko wniosek tego samego rodzaju urlopu");
                    return false;
                }
                if ((Status1 != 1) || (Status2 != 1))
                {
                    komunikat.Append("Można " + rodz + " tylko wniosek planowany");
                    return false;
                }
                //Edycja Wniosków
                if (Mode == 0) //Mode = 0 > Kasowanie wniosków
                {
                    // The delete runs twice with no cursor move in between, once for each row of
                    // the pair.
                    if (R2PAPI.TableDelete(KartaUrlopowaT) == false)
                    {
                        R2PAPI.GetLastError(pca);
                        komunikat.Append(pca.ToString());
                        return false;
                    }
                    if (R2PAPI.TableDelete(KartaUrlopowaT) == false)
                    {
                        R2PAPI.GetLastError(pca);
                        komunikat.Append(pca.ToString());
                        return false;
                    }
                }
                else
                {
                    if (Mode == 1)
                        NowyStatus = 0; //status 0 > wniosek wykorzystany(innymi słowy zatwierdzony przez kierownika)
                    else
                        NowyStatus = 2; //status 2 > wniosek złożony (można również odrzucić - status planowany)
                    // The first row's new status is posted before the cursor moves to the second
                    // row. If editing or posting the second row fails, false is returned with only
                    // the first row changed.
                    if (R2PAPI.TableEdit(KartaUrlopowaT) == false)
                    {
                        R2PAPI.GetLastError(pca);
                        komunikat.Append(pca.ToString());
                        return false;
                    }
                    R2PAPI.SetTableFieldAsInteger(KartaUrlopowaT, "STATUS", NowyStatus);
                    if (R2PAPI.TablePost(KartaUrlopowaT) == false)
                    {
                        R2PAPI.GetLastError(pca);
                        komunikat.Append(pca.ToString());
                        R2PAPI.TableCancel(KartaUrlopowaT);
                        return false;
                    }
                    // Moves from the first row of the pair to the second.
                    R2PAPI.TableNext(KartaUrlopowaT);
                    if (R2PAPI.TableEdit(KartaUrlopowaT) == false)
                    {
                        R2PAPI.GetLastError(pca);
                        komunikat.Append(pca.ToString());
                        return false;
                    }
                    R2PAPI.SetTableFieldAsInteger(KartaUrlopowaT, "STATUS", NowyStatus);
                    if (R2PAPI.TablePost(KartaUrlopowaT) == false)
                    {
                        R2PAPI.GetLastError(pca);
                        komunikat.Append(pca.ToString());
                        R2PAPI.TableCancel(KartaUrlopowaT);
                        return false;
                    }
                }
            }
            else
            {
                // Reached when the located row already reaches DataDo or the table reports EOF.
                // The end date must then match exactly: a row ending on day 12 with DataDo on day
                // 10 is rejected.
                if (DataDo1 != DataDo)
                {
                    komunikat.Append("Podany okres nie pokrywa się o okresem wniosku");
                    return false;
                }
                if (Rodzaj1 != Rodzaj)
                {
                    komunikat.Append("Można "+rodz+" tylko wniosek tego samego rodzaju urlopu");
                    return false;
                }
                if (Status1 != 1)
                {
                    komunikat.Append("Można " + rodz + " tylko wniosek planowany");
                    return false;
                }
                if (Mode == 0) //Mode = 0 > Kasowanie wniosków
                {
                    if (R2PAPI.TableDelete(KartaUrlopowaT) == false)
                    {
                        R2PAPI.GetLastError(pca);
                        komunikat.Append(pca.ToString());
                        return false;
                    }
                }
                else
                {
                    if (Mode == 1)
                        NowyStatus = 0; //status 0 > wniosek wykorzystany(innymi słowy zatwierdzony przez kierownika)
                    else
                        NowyStatus = 2; //status 2 > wniosek złożony (można również odrzucić - status planowany)
                    // A single-row edit uses the same Edit, set STATUS, Post sequence as the pair,
                    // and a failed post cancels the edit.
                    if (R2PAPI.TableEdit(KartaUrlopowaT) == false)
                    {
                        R2PAPI.GetLastError(pca);
                        komunikat.Append(pca.ToString());
                        return false;
                    }
                    R2PAPI.SetTableFieldAsInteger(KartaUrlopowaT, "STATUS", NowyStatus);
                    if (R2PAPI.TablePost(KartaUrlopowaT) == false)
                    {
                        R2PAPI.GetLastError(pca);
                        komunikat.Append(pca.ToString());
                        R2PAPI.TableCancel(KartaUrlopowaT);
                        return false;
                    }
                }
            }
            // The message ends with the past-tense word chosen in the switch, e.g. "Wniosek został
            // skasowany" for mode 0.
            komunikat.Append("Wniosek został "+wynik);
            return true;
        }
    }
}
