/*
 * Exercises Macros against the sample database: connecting to a firm, finding an employee, and
 * adding, deleting, approving and rejecting leave requests. Each test copies dane.sql into a
 * unique temp folder and connects through InitializeAll. Results are read both from the message
 * Macros writes into the shared StringBuilder and from KARTA URLOPOWA rows read directly through
 * R2PAPI. Dispose calls FinalizeAll and removes the folder, and parallel runs are disabled for the
 * assembly.
 */
using System;
using System.IO;
using System.Text;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace RPlatnikAPI.Tests
{
    /// <summary>
    /// The C# Macros of RPlatnikMacros as MainForm calls it, each test on a fresh copy of the sample folder.
    /// </summary>
    public class MacrosTests : IDisposable
    {
        /// <summary>
        /// The trailing slash lets paths be built by plain concatenation, as in dir + "dane.sql"
        /// and dir + "brak/".
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "rplatnik-" + Guid.NewGuid().ToString("N")) + "/";
        private readonly Macros rp = new Macros();
        /// <summary>
        /// One buffer receives every message Macros returns, and each call's text replaces the
        /// last, so assertions read it straight after the call. Its capacity matches the 16384
        /// characters the R2PAPI string wrappers reserve.
        /// </summary>
        private readonly StringBuilder sb = new StringBuilder(16384);

        public MacrosTests()
        {
            string root = AppDomain.CurrentDomain.BaseDirectory;
            // Walks up to the first folder holding stubs; if there is none, Path.Combine throws on
            // the null returned at the root.
            while (!Directory.Exists(Path.Combine(root, "stubs")))
                root = Path.GetDirectoryName(root.TrimEnd('/'));
            Directory.CreateDirectory(dir);
            File.Copy(Path.Combine(root, "stubs/hostapi/c/reposit.60/projects/rplatnik/dane.sql"), dir + "dane.sql");
        }

        public void Dispose()
        {
            // Runs even after a failed InitializeAll, which is how CheckConnectionErrors ends.
            rp.FinalizeAll();
            Directory.Delete(dir, true);
        }

        private void Locate04()
        {
            // The returned message is passed as the assertion text, so a failure shows why it
            // failed.
            Assert.True(rp.InitializeAll(dir, "ADMIN", "", "1", sb), sb.ToString());
            Assert.True(rp.LocatePrac("", "", "04", sb), sb.ToString());
        }

        /// <summary>The rows of the employee's leave card, as "STATUS:Od-Do" in order.</summary>
        private string Rows()
        {
            int t = R2PAPI.OpenTable("KARTA URLOPOWA", false);
            string rows = "";
            // The record count is checked first, so on an empty card the loop body never runs and
            // Rows returns "".
            for (R2PAPI.TableFirst(t); R2PAPI.TableRecordCount(t) > 0 && !R2PAPI.TableEOF(t); R2PAPI.TableNext(t))
                rows += R2PAPI.GetTableFieldAsInteger(t, "STATUS") + ":" + R2PAPI.GetTableFieldAsDate(t, "Od").ToString("yyyy-MM-dd")
                        + "-" + R2PAPI.GetTableFieldAsDate(t, "Do").ToString("yyyy-MM-dd") + " ";
            return rows.Trim();
        }

        [Fact]
        public void CheckConnection()
        {
            Assert.True(rp.InitializeAll(dir, "ADMIN", "", "1", sb));
            Assert.Equal("Podłączyłeś się do firmy: Przykładowa Spółka z o.o.", sb.ToString());
        }

        [Fact]
        public void CheckConnectionErrors()
        {
            // A folder that does not exist fails before any login.
            Assert.False(rp.InitializeAll(dir + "brak/", "ADMIN", "", "1", sb));
            Assert.StartsWith("Nie można połączyć się z bazą", sb.ToString());
            Assert.False(rp.InitializeAll(dir, "KADRY", "zle", "1", sb));
            Assert.Equal("Nieprawidłowa nazwa użytkownika lub hasło", sb.ToString());
            // KADRY with password tajne logs in, so the earlier failure came from the password
            // alone.
            Assert.True(rp.InitializeAll(dir, "KADRY", "tajne", "1", sb));
            // x1 does not parse as a firm number, while 7 parses but matches no firm, and each
            // case gets its own message.
            Assert.False(rp.InitializeAll(dir, "ADMIN", "", "x1", sb));
            Assert.Equal("Nieprawidłowy numer firmy", sb.ToString());
            Assert.False(rp.InitializeAll(dir, "ADMIN", "", "7", sb));
            Assert.Equal("Nie ma firmy o numerze 7", sb.ToString());
        }

        [Fact]
        public void LocateEmployee()
        {
            Assert.True(rp.InitializeAll(dir, "ADMIN", "", "1", sb));
            // Surname and first name together find the employee; the message gives name,
            // identifier and contract type.
            Assert.True(rp.LocatePrac("Kowalski", "Jan", "", sb));
            Assert.Equal("Zlokalizowałeś pracownika: Kowalski Jan (04) [Umowa o pracę na czas nieokreślony]", sb.ToString());
            Assert.True(rp.LocatePrac("", "", "04", sb));
            Assert.Contains("(04)", sb.ToString());
        }

        [Fact]
        public void LocateEmployeeErrors()
        {
            Assert.True(rp.InitializeAll(dir, "ADMIN", "", "1", sb));
            // A surname without a first name, and with no identifier, is refused before any
            // search.
            Assert.False(rp.LocatePrac("Kowalski", "", "", sb));
            Assert.Equal("Podaj nazwisko i imię pracownika lub jego identyfikator", sb.ToString());
            Assert.False(rp.LocatePrac("", "", "99", sb));
            Assert.Equal("Nie można zlokalizować pracownika", sb.ToString());
            // The name alone does not identify one employee, but adding identifier 06 does.
            Assert.False(rp.LocatePrac("Nowak", "Anna", "", sb));
            Assert.Equal("Nie można jednoznacznie zidentyfikować pracownika", sb.ToString());
            Assert.True(rp.LocatePrac("Nowak", "Anna", "06", sb));
        }

        [Fact]
        public void EnterRequest()
        {
            Locate04();
            Assert.True(rp.InsertWniosek(new DateTime(2027, 3, 1), new DateTime(2027, 3, 5), 0, sb));
            Assert.Equal("Wniosek został zapisany", sb.ToString());
            // A request within one year gives one row, with STATUS 1.
            Assert.Equal("1:2027-03-01-2027-03-05", Rows());
        }

        [Fact]
        public void EnterRequestRefused()
        {
            Locate04();
            // Leave type 3 has nothing left in 2027, so even two days are refused.
            Assert.False(rp.InsertWniosek(new DateTime(2027, 3, 1), new DateTime(2027, 3, 2), 3, sb));
            Assert.Equal("Wniosek nie został zapisany, gdyż przekroczony został limit urlopu. W roku 2027 pozostało do wykorzystania: 0 dni 0 godz. (0 godzin).", sb.ToString());
            // After 1–19 March is accepted, 11 days remain (88 hours at 8 hours a day), too few
            // for 1–20 April.
            Assert.True(rp.InsertWniosek(new DateTime(2027, 3, 1), new DateTime(2027, 3, 19), 0, sb));
            Assert.False(rp.InsertWniosek(new DateTime(2027, 4, 1), new DateTime(2027, 4, 20), 0, sb));
            Assert.EndsWith("pozostało do wykorzystania: 11 dni 0 godz. (88 godzin).", sb.ToString());
            // An end before the start is refused with its own message, and none of the refused
            // requests adds a row.
            Assert.False(rp.InsertWniosek(new DateTime(2027, 3, 5), new DateTime(2027, 3, 1), 0, sb));
            Assert.Equal("Data zakończenia nie może być wcześniejsza niż data rozpoczęcia", sb.ToString());
            Assert.Equal("1:2027-03-01-2027-03-19", Rows());
        }

        [Fact]
        public void DeleteRequest()
        {
            Locate04();
            rp.InsertWniosek(new DateTime(2027, 3, 1), new DateTime(2027, 3, 5), 0, sb);
            // A request that crosses the year end is stored as two rows, split at 31 December.
            rp.InsertWniosek(new DateTime(2026, 12, 28), new DateTime(2027, 1, 5), 0, sb);
            Assert.Equal("1:2027-03-01-2027-03-05 1:2026-12-28-2026-12-31 1:2027-01-01-2027-01-05", Rows());
            // Deleting with the full original range removes both halves.
            Assert.True(rp.ZmienWniosek(0, new DateTime(2026, 12, 28), new DateTime(2027, 1, 5), 0, sb));
            Assert.Equal("Wniosek został skasowany", sb.ToString());
            Assert.True(rp.ZmienWniosek(0, new DateTime(2027, 3, 1), new DateTime(2027, 3, 5), 0, sb));
            Assert.Equal("", Rows());
        }

        [Fact]
        public void DeleteRequestErrors()
        {
            Locate04();
            rp.InsertWniosek(new DateTime(2027, 3, 1), new DateTime(2027, 3, 5), 0, sb);
            rp.InsertWniosek(new DateTime(2027, 3, 8), new DateTime(2027, 3, 12), 0, sb);
            rp.InsertWniosek(new DateTime(2026, 12, 28), new DateTime(2027, 1, 5), 0, sb);
            // Worked cases: a start inside a request finds no record. A range that spans two
            // requests, ends early, or ends before the split request's end does not match. A
            // different leave type is refused, and an approved request can no longer be deleted.
            Assert.False(rp.ZmienWniosek(0, new DateTime(2027, 3, 2), new DateTime(2027, 3, 5), 0, sb));
            Assert.StartsWith("Nie znaleziono rekordu", sb.ToString());
            Assert.False(rp.ZmienWniosek(0, new DateTime(2027, 3, 1), new DateTime(2027, 3, 12), 0, sb));
            Assert.Equal("Podany okres nie pokrywa się o okresem wniosku", sb.ToString());
            Assert.False(rp.ZmienWniosek(0, new DateTime(2027, 3, 1), new DateTime(2027, 3, 4), 0, sb));
            Assert.Equal("Podany okres nie pokrywa się o okresem wniosku", sb.ToString());
            Assert.False(rp.ZmienWniosek(0, new DateTime(2026, 12, 28), new DateTime(2027, 1, 4), 0, sb));
            Assert.Equal("Podany okres nie pokrywa się o okresem wniosku", sb.ToString());
            Assert.False(rp.ZmienWniosek(0, new DateTime(2027, 3, 1), new DateTime(2027, 3, 5), 2, sb));
            Assert.Equal("Można kasować tylko wniosek tego samego rodzaju urlopu", sb.ToString());
            Assert.False(rp.ZmienWniosek(0, new DateTime(2026, 12, 28), new DateTime(2027, 1, 5), 1, sb));
            Assert.Equal("Można kasować tylko wniosek tego samego rodzaju urlopu", sb.ToString());
            // Operation 1 approves, after which the same delete is refused because only planned
            // requests can be deleted.
            rp.ZmienWniosek(1, new DateTime(2027, 3, 1), new DateTime(2027, 3, 5), 0, sb);
            Assert.False(rp.ZmienWniosek(0, new DateTime(2027, 3, 1), new DateTime(2027, 3, 5), 0, sb));
            Assert.Equal("Można kasować tylko wniosek planowany", sb.ToString());
            rp.ZmienWniosek(1, new DateTime(2026, 12, 28), new DateTime(2027, 1, 5), 0, sb);
            Assert.False(rp.ZmienWniosek(0, new DateTime(2026, 12, 28), new DateTime(2027, 1, 5), 0, sb));
            Assert.Equal("Można kasować tylko wniosek planowany", sb.ToString());
            // Unknown operation 7 fails and leaves the buffer empty.
            Assert.False(rp.ZmienWniosek(7, new DateTime(2027, 3, 1), new DateTime(2027, 3, 5), 0, sb));
            Assert.Equal("", sb.ToString());
        }

        [Fact]
        public void ApproveAndRejectRequest()
        {
            Locate04();
            rp.InsertWniosek(new DateTime(2027, 3, 1), new DateTime(2027, 3, 5), 0, sb);
            rp.InsertWniosek(new DateTime(2026, 12, 28), new DateTime(2027, 1, 5), 0, sb);
            Assert.True(rp.ZmienWniosek(1, new DateTime(2026, 12, 28), new DateTime(2027, 1, 5), 0, sb));
            Assert.Equal("Wniosek został zaakceptowany", sb.ToString());
            Assert.True(rp.ZmienWniosek(2, new DateTime(2027, 3, 1), new DateTime(2027, 3, 5), 0, sb));
            Assert.Equal("Wniosek został odrzucony", sb.ToString());
            // Approval sets STATUS 0 on both halves of the split request, rejection sets STATUS 2,
            // and the rows stay in insertion order.
            Assert.Equal("2:2027-03-01-2027-03-05 0:2026-12-28-2026-12-31 0:2027-01-01-2027-01-05", Rows());
        }
    }
}
