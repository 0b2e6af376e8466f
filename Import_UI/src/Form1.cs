/*
 * Runs as an add-on to a host application reached through R2PAPI. On load it adds a menu entry and
 * an import form, then a background thread polls the host's message queue. A connect message opens
 * four tables and keeps their handles in fields. A menu click shows the form, and its OK button
 * runs ImportZlecen, which reads a semicolon-separated text file and adds contract records (U
 * lines) and instalment records (R lines). The loop ends when stop is set, by the tray menu or by
 * a shutdown message, and then destroys the queue and exits the application.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Threading;  
using System.Windows.Forms;

namespace Import_UI
{
    public partial class Form1 : Form
    {
        // Zmienne globalne
        private StringBuilder pca = new StringBuilder(16384);
        /// <summary>
        /// Created and started in Form1_Load only after the message queue exists; it runs Work
        /// until stop becomes true.
        /// </summary>
        private Thread workingThread;                   // Dodatkowy wątek dla pętli message
        /// <summary>
        /// Read by the Work loop on every pass; set by the Zakończ menu item or by message 9000.
        /// </summary>
        public bool stop = false;                       // Zakończenie pętli nieskończonej

        //Tablice                       
        public int PracT;
        public int ZatrT;
        public int UmZlecT;
        /// <summary>
        /// Each handle stays 0 until message 5001 connects and OpenTable fills it; the import uses
        /// PracT to check employees, UmZlecT for contracts and RatyUmZlecT for instalments.
        /// </summary>
        public int RatyUmZlecT;
        //Tablice

        public string line;
        /// <summary>
        /// line holds the rest of the current input line as fields are cut off; line_part is the
        /// field just cut, k the position of its semicolon and n its index.
        /// </summary>
        public string line_part;
        public int k;
        public int n;
        /// <summary>
        /// Fields of a U line by position after the tag: identifier, three dates in dd-MM-yyyy
        /// form, contract number, description and rate.
        /// </summary>
        public string identyfikator;
        public string data_umowy;
        public string data_rozp;
        public string data_zak;
        public string numer;
        public string opis;
        public string stawka;
        /// <summary>
        /// Fields of an R line by position after the tag: contract number, amount and tag.
        /// </summary>
        public string numer2;
        public string ile;
        public string _tag;
        /// <summary>
        /// Scratch values reused for each parsed date and number.
        /// </summary>
        public DateTime dt;
        public double d;

        public Form1()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Setting stop lets Work leave its loop, destroy the queue and call Application.Exit.
        /// </summary>
        private void zakończToolStripMenuItem_Click(object sender, EventArgs e)
        {
            stop = true;
            this.Close();
        }

        private void Form1_Load(object sender, EventArgs e)
        {
            // Menus and controls are registered first, and the queue is created before the thread
            // that polls it starts, since Work calls GetMessage right away.
            R2PAPI.AddonIsWorking();
            // Dodanie elementów do interfejsu
            R2PAPI.AddMenu("PMainF", "Import danych", "N1001", "-", -1);
            // The item name miImportZlecen and the control names below are the ones Work matches
            // in pcm.Name for messages 101 and 3.
            R2PAPI.AddMenu("PMainF", "Import danych", "miImportZlecen", "Import umów zlecenia", -1);
            R2PAPI.AddFileNameEdit("frmImportZlecen", "frmImportZlecen", "FileNameEdit1", "All files (*.*)|*.*|Pliki tekstowe (*.txt)|*.txt", 8, 37, 314, 21);
            R2PAPI.AddLabel("frmImportZlecen", "frmImportZlecen", "Label3", "Plik importu", 8, 20, 175, 25);
            R2PAPI.AddButton("frmImportZlecen", "frmImportZlecen", "OKBtn", "Importuj", 90, 70, 75, 25);
            R2PAPI.AddButton("frmImportZlecen", "frmImportZlecen", "CancelBtn", "Powrót", 175, 70, 75, 25);

            R2PAPI.InitMessageQueue();
            // Uruchomienie dodatkowego procesy
            this.workingThread = new Thread(Work);
            this.workingThread.Start();
        }

        /// <summary>
        /// Reads the file named in FileNameEdit1 line by line. A line starting with U adds a
        /// contract if the employee exists and the number is new. A line starting with R adds an
        /// instalment. Lines starting with any other character, and empty lines, match neither
        /// branch and are ignored.
        /// </summary>
        private void ImportZlecen()
        {
            // pca receives the control's text; the same buffer is reused below to read the current
            // contract number.
            R2PAPI.GetControlAsString("frmImportZlecen", "FileNameEdit1", pca);
            try
            {
                using (StreamReader sr = new StreamReader(pca.ToString()))
                {
                    while (sr.EndOfStream == false)
                    {
                        line = sr.ReadLine();
                        // A line that fails (a bad tag or amount, a line too short for its fields)
                        // shows the exception text and is skipped; the import goes on.
                        try
                        {
                            if (line.IndexOf('U') == 0)
                            {
                                // Removes the tag letter and the separator after it.
                                line = line.Remove(0, 2);
                                // Only fields followed by a semicolon are taken, so the last field
                                // must end with one. Example: 'A1;x;y;z;N5;text;120,50;' yields
                                // seven parts with n from 0 to 6, and stawka becomes '120,50';
                                // without the final semicolon stawka would not be read from this
                                // line.
                                for (n = 0; line.IndexOf(';') != -1; n++)
                                {
                                    k = line.IndexOf(';');
                                    line_part = line.Substring(0, k);
                                    line = line.Remove(0, k + 1);
                                    switch (n)
                                    {
                                        case 0: identyfikator = line_part; break;
                                        case 1: data_umowy = line_part; break;
                                        case 2: data_rozp = line_part; break;
                                        case 3: data_zak = line_part; break;
                                        case 4: numer = line_part; break;
                                        case 5: opis = line_part; break;
                                        case 6: stawka = line_part; break;
                                    }
                                }
                                // The contract is added only when the identifier is found in PracT
                                // and no record in UmZlecT has the same Numer; a duplicate number
                                // is skipped with no message.
                                if (R2PAPI.TableLocate(PracT, "Identyfikator", identyfikator, false))
                                {
                                    R2PAPI.TableRefresh(UmZlecT, true, true);
                                    if (!R2PAPI.TableLocate(UmZlecT, "Numer", numer, false))
                                    {
                                        // A bad date or amount shows the exception text and cancels
                                        // the insert. Reading then continues with the next line.
                                        try
                                        {
                                            // Insert opens a new record and every field is set
                                            // before TablePost; the catch cancels the half-filled
                                            // record so it is not posted.
                                            R2PAPI.TableInsert(UmZlecT);
                                            R2PAPI.SetTableFieldAsString(UmZlecT, "Numer", numer);
                                            // ParseExact with a null provider uses the current
                                            // culture, and the text must match dd-MM-yyyy exactly,
                                            // with two-digit day and month.
                                            dt = DateTime.ParseExact(data_umowy, "dd-MM-yyyy", null);
                                            R2PAPI.SetTableFieldAsDate(UmZlecT, "Data_zawarcia_umowy", dt);
                                            dt = DateTime.ParseExact(data_rozp, "dd-MM-yyyy", null);
                                            R2PAPI.SetTableFieldAsDate(UmZlecT, "Data_rozpoczecia_pracy", dt);
                                            dt = DateTime.ParseExact(data_zak, "dd-MM-yyyy", null);
                                            R2PAPI.SetTableFieldAsDate(UmZlecT, "Data_zakonczenia_pracy", dt);
                                            R2PAPI.SetTableFieldAsBoolean(UmZlecT, "Wg_kwoty", false);
                                            d = Convert.ToDouble(stawka);
                                            R2PAPI.SetTableFieldAsFloat(UmZlecT, "Kwota", d);
                                            R2PAPI.SetTableFieldAsString(UmZlecT, "Tresc", opis);
                                            R2PAPI.TablePost(UmZlecT);
                                        }
                                        catch (Exception e)
                                        {
                                            R2PAPI.MessageBox(3, e.Message);
                                            R2PAPI.TableCancel(UmZlecT);
                                        }
                                    }
                                }
                                else
                                {
                                    R2PAPI.MessageBox(3, "Brak takiego identyfikatora");
                                }
                            }
                            else if (line.IndexOf('R') == 0)
                            {
                                line = line.Remove(0, 2);
                                for (n = 0; line.IndexOf(';') != -1; n++)
                                {
                                    k = line.IndexOf(';');
                                    line_part = line.Substring(0, k);
                                    line = line.Remove(0, k + 1);
                                    switch (n)
                                    {
                                        case 0: numer2 = line_part; break;
                                        case 1: ile = line_part; break;
                                        case 2: _tag = line_part; break;
                                    }
                                }
                                R2PAPI.GetTableFieldAsString(UmZlecT, "Numer", pca);
                                // An R line is stored only if its number equals the Numer of the
                                // record UmZlecT currently points at, so R lines are expected to
                                // follow the U line of their contract; any other R line is dropped
                                // without a message.
                                if (numer2.Equals(pca.ToString()))
                                {
                                    // An exception here skips the line, as below.
                                    k = Convert.ToInt32(_tag);
                                    // Tag is the duplicate key: an instalment whose tag already
                                    // exists is not added again. Example: 'R;N5;300,00;2;' gives
                                    // numer2 N5, ile 300,00 and tag 2.
                                    if (!R2PAPI.TableLocate(RatyUmZlecT, "Tag", k, false))
                                    {
                                        R2PAPI.TableInsert(RatyUmZlecT);
                                        d = Convert.ToDouble(ile);
                                        R2PAPI.SetTableFieldAsFloat(RatyUmZlecT, "Ile", d);
                                        R2PAPI.SetTableFieldAsInteger(RatyUmZlecT, "Tag", k);
                                        R2PAPI.TablePost(RatyUmZlecT);
                                    }
                                }
                            }
                        }
                        catch (Exception e)
                        {
                            R2PAPI.MessageBox(3, e.Message);
                            // This cancel targets RatyUmZlecT whichever kind of line failed.
                            R2PAPI.TableCancel(RatyUmZlecT);
                        }
                    }
                }
                // Reached when the whole file was read.
                R2PAPI.MessageBox(1, "Import wykonany");
                // Asks the host to refresh its contracts table once the whole file is processed.
                R2PAPI.RefreshFormTable("UMOWY ZLECENIA");
            }
            catch (Exception)
            {           
                // Any failure outside the per-line handler, such as a missing file or a read
                // error, lands here, and the success message is then not shown.
                R2PAPI.MessageBox(3, "Nie mogę otworzyć podanego pliku");
            }
        }

        /// <summary>
        /// Runs on workingThread. Each pass pumps messages, sleeps 10 ms and takes at most one host
        /// message. Exceptions from a pass are caught and the loop goes on.
        /// </summary>
        private void Work()
        {
            R2PAPI.PCM pcm = default(R2PAPI.PCM);

            //pętla nieskończona kontrola zdarzeń z poziomu pętli message
            while (!this.stop)
            {
                // Przepuszczenie po wszystkich wątkach
                Application.DoEvents();
                // Odczekanie 10 ms
                Thread.Sleep(10);

                try
                {
                    // Jeżeli PCM znajduje się w zasięgu pętli message to
                    if (R2PAPI.GetMessage(ref pcm))
                    {
                        switch (pcm.Msg)
                        {
                            // Oczekiwanie na połączenie
                            case 5001:
                                {
                                    // The nested checks mean the tables are opened only when
                                    // connecting, logging in and ConnectDaneX(1) all succeed; on
                                    // any failure the handles stay 0 and the icon text stays
                                    // Disconnected.
                                    if (R2PAPI.ConnectBin("c:\\reposit.60\\projects\\rplatnik\\"))
                                    {
                                        if (R2PAPI.LoginUserAsProgram() != 0)
                                        {
                                            if (R2PAPI.ConnectDaneX(1))
                                            {
                                                this.PracT = R2PAPI.OpenTable("PRACOWNICY", false);
                                                this.ZatrT = R2PAPI.OpenTable("AKTUALNE ZATRUDNIENIE", false);
                                                this.UmZlecT = R2PAPI.OpenTable("UMOWY ZLECENIA", false);
                                                this.RatyUmZlecT = R2PAPI.OpenTable("RATY DO UMOWY ZLECENIA", false);
                                                notifyIcon1.Text = "Połączony z R2Płatnik";
                                            }
                                        }
                                    }
                                    break;
                                }
                            // Jeżeli łączymy się z bazą danych
                            case 5002:
                                {
                                    break;
                                }
                            // Kliknięcie na elemencie PopUpMenu
                            case 101:
                                {
                                    if (pcm.Name == "miImportZlecen")
                                    {
                                        R2PAPI.ShowForm("frmImportZlecen", "Import umów zleceń", 100, 100, 336, 130);
                                    }
                                    break;
                                }
                            // Polecenia na stworzonym formularzu
                            case 3:
                                {
                                    if (pcm.Form == "frmImportZlecen")
                                    {
                                        if (pcm.Name == "OKBtn")
                                        {
                                            // The import runs on this thread, so no other message
                                            // is handled until it returns; the form is closed
                                            // afterwards whatever the outcome.
                                            ImportZlecen();
                                            R2PAPI.CloseForm("frmImportZlecen");
                                        }
                                        else if (pcm.Name == "CancelBtn")
                                        {
                                            R2PAPI.CloseForm("frmImportZlecen");
                                        }
                                    }
                                    break;
                                }
                            // Zakończenie pracy Add-On jeżeli klikniemy "x" na zakładce głównej
                            case 9000:
                                {
                                    // The loop ends after this pass, then the queue is destroyed.
                                    this.stop = true;
                                    break;
                                }
                        }
                        // Clearing the code means a stale message is not handled a second time.
                        pcm.Msg = 0;
                    }
                }
                catch (Exception)
                {
                }
            }

            // Usunięcie kolejki komunikatów, zakończenie pracy z odbieraniem komunikatów
            R2PAPI.DestroyMessageQueue();
            // Zakończenie pracy dodatkowego wątku
            Application.Exit();
        }
    }
}
