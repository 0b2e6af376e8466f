/*
 * Drives Form1 end to end under xUnit. Each test writes host event lines to a file, runs the
 * form's message loop until the worker ends it, then checks the host's log and the tables read
 * back through R2PAPI. The constructor copies the sample database into a unique temp folder and
 * points the HOSTAPI_ variables at it. Run feeds the events and waits for the worker, and Tables
 * and Tray read the outcome. Tests run one at a time because the variables are process-wide and
 * each Run takes over the thread's message loop.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Import_UI.Tests
{
    /// <summary>
    /// The add-on as Program starts it: Application.Run on a Form1, the host's events from a
    /// file, its lines read back from the log, each test on a fresh copy of the sample folder.
    /// </summary>
    public class Form1Tests : IDisposable
    {
        /// <summary>
        /// xUnit creates a fresh instance for each test, so each test gets its own folder, and
        /// Dispose removes it with everything the run wrote.
        /// </summary>
        private readonly string drive = Path.Combine(Path.GetTempPath(), "importui-" + Guid.NewGuid().ToString("N"));
        private readonly Form1 form = new Form1();

        public Form1Tests()
        {
            string root = AppDomain.CurrentDomain.BaseDirectory;
            // Walks up from the output folder to the first one that holds stubs. If none does,
            // GetDirectoryName returns null at the root and Path.Combine throws, so every test
            // fails in the constructor.
            while (!Directory.Exists(Path.Combine(root, "stubs")))
                root = Path.GetDirectoryName(root.TrimEnd('/'));
            // The copy keeps the relative path it has below stubs/hostapi/c, and HOSTAPI_DRIVE_C
            // names drive, so the sample sits at the same place relative to that root.
            string sample = Path.Combine(drive, "reposit.60/projects/rplatnik");
            Directory.CreateDirectory(sample);
            File.Copy(Path.Combine(root, "stubs/hostapi/c/reposit.60/projects/rplatnik/dane.sql"), Path.Combine(sample, "dane.sql"));
            Environment.SetEnvironmentVariable("HOSTAPI_DRIVE_C", drive);
            Environment.SetEnvironmentVariable("HOSTAPI_EVENTS", Path.Combine(drive, "events"));
            Environment.SetEnvironmentVariable("HOSTAPI_LOG", Path.Combine(drive, "log"));
        }

        public void Dispose()
        {
            Directory.Delete(drive, true);
        }

        /// <summary>
        /// Runs the add-on on these event lines and returns the host's lines. The last line comes
        /// once the form's message loop runs, as a person's would.
        /// </summary>
        private string[] Run(params string[] events)
        {
            // All events but the last are in the file before the loop starts. With only "9000",
            // Take(0) leaves the file empty until the timer fires.
            File.WriteAllLines(Path.Combine(drive, "events"), events.Take(events.Length - 1));
            // The timer ticks only while Application.Run pumps messages, so the last event arrives
            // after the form is up. Stop keeps it from being appended twice.
            var last = new Timer { Interval = 300, Enabled = true };
            last.Tick += (o, e) => { last.Stop(); File.AppendAllLines(Path.Combine(drive, "events"), events.Skip(events.Length - 1)); };
            Application.Run(form);
            last.Dispose();
            ((System.Threading.Thread)typeof(Form1).GetField("workingThread", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form)).Join();
            // The worker's Application.Exit may leave its quit message queued here; drop it so the next test's Run is not ended by it.
            Application.DoEvents();
            // The log is read only after the worker has been joined, so it holds every line the
            // run produced.
            return File.ReadAllLines(Path.Combine(drive, "log"));
        }

        private string ImportFile(params string[] lines)
        {
            // Every test uses the same name, so a second ImportFile call would overwrite the first
            // file.
            string file = Path.Combine(drive, "import.txt");
            File.WriteAllLines(file, lines);
            return "frmImportZlecen.FileNameEdit1=" + file;
        }

        /// <summary>Contracts as "Identyfikator:Numer", then instalments as "Tag>contract's X_I".</summary>
        private static string Tables()
        {
            // Example from HostConnected: employee 04 with contract UZ/1/2026 and one instalment
            // tagged 1001 on contract 1 give "04:UZ/1/2026 1001>1".
            string s = "";
            int p = R2PAPI.OpenTable("PRACOWNICY", false), r = R2PAPI.OpenTable("RATY DO UMOWY ZLECENIA", false);
            var pca = new System.Text.StringBuilder(16384);
            for (R2PAPI.TableFirst(p); !R2PAPI.TableEOF(p); R2PAPI.TableNext(p))
            {
                // The contracts table is opened again for every employee, and the strings the
                // tests expect list each contract once, under its own employee.
                int u = R2PAPI.OpenTable("UMOWY ZLECENIA", false);
                for (R2PAPI.TableFirst(u); !R2PAPI.TableEOF(u); R2PAPI.TableNext(u))
                {
                    // pca serves both fields; its text is appended before the next read replaces
                    // it.
                    R2PAPI.GetTableFieldAsString(p, "Identyfikator", pca);
                    s += pca + ":";
                    R2PAPI.GetTableFieldAsString(u, "Numer", pca);
                    s += pca + " ";
                }
            }
            for (R2PAPI.TableFirst(r); !R2PAPI.TableEOF(r); R2PAPI.TableNext(r))
                s += R2PAPI.GetTableFieldAsInteger(r, "Tag") + ">" + R2PAPI.GetTableFieldAsInteger(r, "UMOWA_X_I") + " ";
            // Trim drops the space after the last entry.
            return s.Trim();
        }

        private NotifyIcon Tray()
        {
            // notifyIcon1 is private, so reflection reads it; its Text shows the connection state.
            return (NotifyIcon)typeof(Form1).GetField("notifyIcon1", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
        }

        [Fact]
        public void StartAddsMenuAndFormAndEndsOn9000()
        {
            // With only 9000, the log holds the six setup lines and the queue's destruction, and
            // with no connect event the tray stays Disconnected.
            string[] host = Run("9000");
            Assert.Equal(new[] {
                "host: menu PMainF/Import danych/N1001 \"-\"",
                "host: menu PMainF/Import danych/miImportZlecen \"Import umów zlecenia\"",
                "host: file name edit frmImportZlecen.FileNameEdit1 \"All files (*.*)|*.*|Pliki tekstowe (*.txt)|*.txt\" in frmImportZlecen at 8,37 314x21",
                "host: label frmImportZlecen.Label3 \"Plik importu\" in frmImportZlecen at 8,20 175x25",
                "host: button frmImportZlecen.OKBtn \"Importuj\" in frmImportZlecen at 90,70 75x25",
                "host: button frmImportZlecen.CancelBtn \"Powrót\" in frmImportZlecen at 175,70 75x25",
                "host: message queue destroyed" }, host);
            Assert.True(form.stop);
            Assert.Equal("Disconnected", Tray().Text);
        }

        [Fact]
        public void HostConnected()
        {
            Run("5001", "9000");
            Assert.Equal("Połączony z R2Płatnik", Tray().Text);
            // Each table handle must be non-zero once 5001 has been handled.
            Assert.All(new[] { form.PracT, form.ZatrT, form.UmZlecT, form.RatyUmZlecT }, t => Assert.NotEqual(0, t));
            Assert.Equal("04:UZ/1/2026 1001>1", Tables());
        }

        [Fact]
        public void MenuClickShowsForm()
        {
            // Clicking N1001 adds no log line, so the form's line is host[6], right after the six
            // setup lines, and 9000 brings the total to eight.
            string[] host = Run("5001", "101 PMainF N1001", "101 PMainF miImportZlecen", "9000");
            Assert.Equal("host: form frmImportZlecen shown \"Import umów zleceń\" at 100,100 336x130", host[6]);
            Assert.Equal(8, host.Length);
        }

        [Fact]
        public void Import()
        {
            // Worked case: only UZ/7/2027 and UZ/8/2027 are new contracts. UZ/1/2026 already
            // exists, yet its instalment 2004 is added to contract 1, and tag 1001 still appears
            // once, on contract 1. The amount sto, identifier 99 and month 13 each raise a message
            // box, and UZ/10/2027's instalment 2005 is absent along with its contract.
            string[] host = Run("5001", ImportFile(
                "U;04;05-01-2027;07-01-2027;31-03-2027;UZ/7/2027;Remont biura;2500;",
                "R;UZ/7/2027;1250;2001;",
                "R;UZ/7/2027;1250;2002;",
                "R;UZ/7/2027;100;1001;",
                "R;UZ/7/2027;sto;2006;",
                "U;99;05-01-2027;07-01-2027;31-03-2027;UZ/9/2027;Nikt;100;",
                "U;04;05-01-2027;07-01-2027;31-03-2027;UZ/1/2026;Powtórka;999;",
                "R;UZ/1/2026;500;2004;",
                "U;05;05-01-2027;07-01-2027;31-13-2027;UZ/10/2027;Zła data;100;",
                "R;UZ/10/2027;100;2005;",
                "U;05;05-01-2027;07-01-2027;31-03-2027;UZ/8/2027;Sprzątanie;800;",
                "R;UZ/8/2027;800;2003;"), "3 frmImportZlecen OKBtn", "9000");
            // Six setup lines, three error boxes, the success box, the refresh, the close, and the
            // queue's destruction make 13.
            Assert.Equal(13, host.Length);
            Assert.Equal("host: message box 3: " + Assert.Throws<FormatException>(() => Convert.ToDouble("sto")).Message, host[6]);
            Assert.Equal("host: message box 3: Brak takiego identyfikatora", host[7]);
            // Only the bad date is pinned; the rest of the message is left free.
            Assert.Matches("^host: message box 3: .*31-13-2027", host[8]);
            Assert.Equal(new[] { "host: message box 1: Import wykonany", "host: table UMOWY ZLECENIA refreshed", "host: form frmImportZlecen closed" },
                         host.Skip(9).Take(3));
            Assert.Equal("04:UZ/1/2026 04:UZ/7/2027 05:UZ/8/2027 1001>1 2001>2 2002>2 2004>1 2003>3", Tables());
        }

        [Fact]
        public void ImportOfUnreadableFile()
        {
            // brak.txt is never created, so the file cannot be opened.
            string[] host = Run("5001", "frmImportZlecen.FileNameEdit1=" + Path.Combine(drive, "brak.txt"), "3 frmImportZlecen OKBtn", "9000");
            Assert.Equal(new[] { "host: message box 3: Nie mogę otworzyć podanego pliku", "host: form frmImportZlecen closed" }, host.Skip(6).Take(2));
            // Tables are exactly as seeded, so nothing was written.
            Assert.Equal("04:UZ/1/2026 1001>1", Tables());
        }

        [Fact]
        public void Cancel()
        {
            string[] host = Run("5001", ImportFile("U;04;05-01-2027;07-01-2027;31-03-2027;UZ/7/2027;Remont biura;2500;"),
                                "3 frmImportZlecen CancelBtn", "9000");
            // Cancel closes the form with no message box and no import.
            Assert.Equal(new[] { "host: form frmImportZlecen closed", "host: message queue destroyed" }, host.Skip(6));
            Assert.Equal("04:UZ/1/2026 1001>1", Tables());
        }
    }
}
