/*
 * Runs processing for the company configuration files in C:\fatt_elett\. Main scans that folder
 * for names containing config_ and .php but not elab_, checks each file's $versione against the
 * application info file, and hands due configurations to the late-bound Motore object's SubMotore.
 * The last run time of each configuration is kept in a matching elab_ file, read by
 * getLastExecutionFile and rewritten by setLastExecutionFile, and a run happens only once the
 * $sleeptime interval (at least 45 minutes) has passed. The current file name, last run time and
 * first-start flag live in static fields shared by every method, so the order of calls in Main
 * matters. Errors are appended to a monthly fatal log under dirLog.
 */
using Microsoft.VisualBasic;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Threading;
using Microsoft.VisualBasic.CompilerServices;

namespace fe_pdv
{
    public static class fe_pdv
    {
        /// <summary>
        /// Last run time of the configuration being handled. getLastExecutionFile sets it just
        /// before manuale or automatico compares it with the current time.
        /// </summary>
        private static DateTime ultimaEsecuzione;
        /// <summary>
        /// Held as object and reached only through late binding. Main creates a new Motore for each
        /// configuration it finds.
        /// </summary>
        private static object classMotore;
        private static StreamWriter fatalLogFile;
        /// <summary>
        /// Root folder for configurations, elab_ state files and logs. SubMotore may replace it
        /// through its ByRef argument.
        /// </summary>
        private static string mainDirFolder = @"C:\fatt_elett\";
        private static string dirLog = @"dirLog\";

        //Parametri letti dal file di configurazione
        private static string avvioAuto = "";
        /// <summary>
        /// Name, without folder, of the configuration currently being handled. Both manuale and
        /// automatico read it.
        /// </summary>
        private static string file_config_azienda = "";

        private static string versione = "";
        private static string nameLogFileDownload = "";
        private static string annoMese = "";
        private static string fatalMessage = "";
        private static string dotNetMessage = "";
        /// <summary>
        /// Interval in milliseconds. Main overwrites it from $sleeptime before manuale or
        /// automatico reads it.
        /// </summary>
        private static int sleepTime = 2700000 + 27272;
        private static int numCiclo = 1;
        /// <summary>
        /// True until automatico completes a run. It is shared by every configuration, so only the
        /// first due run in the process gets the $sleepprimoavvio wait.
        /// </summary>
        private static bool primoAvvio = true;
        /// <summary>
        /// Set only by checkVersion, which can turn it to true but never back to false.
        /// </summary>
        private static bool versionOk = false;

        [STAThread]
        public static void Main()
        {
            try
            {
                Console.ForegroundColor = ConsoleColor.DarkBlue;
                Console.BackgroundColor = ConsoleColor.White;
                Console.CursorVisible = false;
                var dirInfo = new DirectoryInfo(mainDirFolder);
                FileInfo[] files;
                // Elabora solo se non è già in esecuzione
                bool notExit = false;

                // The list includes this process, so a count above one means another instance is
                // already running.
                if (!(Process.GetProcessesByName("fe_pdv").Length > 1))
                {
                    //Il programma elabora se al suo interno è presente almeno una sola configurazione azienda

                    Console.WriteLine("Start program: fe_pdv");
                    checkDotNetVersion();
                    Console.Clear();

                    // Each pass handles every configuration once. The loop ends only when notExit
                    // is set, so with automatic configurations alone it runs until the process is
                    // stopped.
                    do
                    {
                        //Cerca tutti i file nella cartella: mainDirFolder
                        files = dirInfo.GetFiles();
                        foreach (FileInfo file in files)
                        {
                            // Trova le configurazioni
                            file_config_azienda = file.Name;
                            // The elab_ state files are named elab_ plus the configuration name,
                            // so they also contain config_ and .php; the elab_ test keeps them
                            // from being treated as configurations.
                            if (file_config_azienda.Contains("config_") & !(file_config_azienda.Contains("elab_")) & file_config_azienda.Contains(".php"))
                            {
                                classMotore = new Motore();
                                // Reset before checkVersion, because checkVersion never clears it
                                // and a match on an earlier file would otherwise carry over.
                                versionOk = false;
                                avvioAuto = Conversions.ToString(NewLateBinding.LateGet(classMotore, null, "GetSettingItem", new object[] {mainDirFolder + file_config_azienda, "$avvioauto"}, null, null, null));
                                checkVersion();

                                if (versionOk)
                                {
                                    Console.Title = versione;
                                    // Must run before manuale or automatico, which compare the
                                    // current time against the ultimaEsecuzione value loaded here.
                                    getLastExecutionFile(file_config_azienda);
                                    avvioAuto = Conversions.ToString(NewLateBinding.LateGet(classMotore, null, "GetSettingItem", new object[] {mainDirFolder + file_config_azienda, "$avvioauto"}, null, null, null));
                                    // A $sleeptime value that can't convert to an integer throws
                                    // and ends the program through the outer catch.
                                    sleepTime = Conversions.ToInteger(NewLateBinding.LateGet(classMotore, null, "GetSettingItem", new object[] {mainDirFolder + file_config_azienda, "$sleeptime"}, null, null, null));
                                    // For example, a $sleeptime of 600000 (10 minutes) is raised
                                    // to 2700000 (45 minutes).
                                    if (sleepTime < 2700000) sleepTime = 2700000; // minimo 45 minuti
                                    // Any value other than S or N skips the configuration on this
                                    // pass without running it.
                                    switch (avvioAuto)
                                    {
                                        case "S":
                                            // esegue il programma in automatico
                                            automatico();
                                            break;
                                        case "N":
                                            // Apre una schermata di console
                                            notExit = manuale();
                                            break;
                                    }
                                }
                                else
                                {
                                    writeFatalErrorLog("ERRORE, versione del file di configurazione obsoleta: " + file_config_azienda + "  E' necessario ri-salvare la configurazione (dal config_fe_pdv.exe) per allineare i dati, altrimenti non verrà elaborata");
                                    // For an outdated file in automatic mode, the program waits 5
                                    // minutes and goes on to the next file. Any other mode,
                                    // including an empty one, makes Main stop after this pass.
                                    if ((avvioAuto ?? "") == "S")
                                        // configurazione vecchia riprova tra 5 m
                                        Thread.Sleep(300000);
                                    else
                                    {
                                        notExit = true;
                                        Console.ForegroundColor = ConsoleColor.Red;
                                        Console.WriteLine();
                                        Console.WriteLine(Conversions.ToString(DateTime.Now) + " - ERRORE, versione del file di configurazione obsoleta: " + file_config_azienda + "  E' necessario ri-salvare la configurazione (dal config_fe_pdv.exe) per allineare i dati, altrimenti non verrà elaborata");
                                        Console.WriteLine();
                                        Console.ForegroundColor = ConsoleColor.DarkBlue;
                                    }
                                }
                            }
                        }

                        // Once set, notExit is never cleared, so a single manual or outdated
                        // non-automatic configuration ends the program after the whole pass.
                        if (notExit)
                        {
                            Console.ForegroundColor = ConsoleColor.DarkGreen;
                            Console.WriteLine("Premi un tasto per continuare. . .");
                            Console.ReadKey(true);
                            return;
                        }
                    }
                    while (true);
                }
                else
                {
                    // Reached when a second instance is started. It only shows the warning and
                    // ends without scanning any configuration.
                    classMotore = new Motore();
                    NewLateBinding.LateCall(classMotore, null, "hideConsole", new object[] {"S"}, null, null, null, true);
                    Interaction.MsgBox("ATTENZIONE, programma fe_pdv gia' in esecuzione", MsgBoxStyle.Exclamation);
                }
            }
            catch (Exception ex)
            {
                // Any exception that escapes the scan loop ends the program here. The .NET check
                // result is appended to help diagnose the failure.
                fatalMessage = "ERRORE FATALE NELL'INIZIALIZZAZIONE DEL PROGRAMMA fe_pdv, Ex: " + ex.Message + "\r\n \r\n" + dotNetMessage;
                writeFatalErrorLog(fatalMessage);
                Interaction.MsgBox(fatalMessage, MsgBoxStyle.Critical);
            }
        }

        // #### FALSE = Non far uscire dal programma al termine ####
        public static bool manuale()
        {
            Console.WriteLine("");
            DateTime datax = DateTime.Now;
            // DateDiff with DateInterval.Minute counts minute boundaries crossed, and the product
            // turns that count into milliseconds comparable with sleepTime. For example, a last
            // run at 10:00 and now 10:50 gives 50 × 60000 = 3000000, which runs when sleepTime is
            // 2700000.
            var timex = DateAndTime.DateDiff(DateInterval.Minute, ultimaEsecuzione, datax, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1);
            timex = timex * 60000;
            // effettua l'invio solo se hanno superato i 45 minuti
            if (timex >= sleepTime)
            {
                Console.WriteLine(Conversions.ToString(DateTime.Now) + " - Elaborazione: " + file_config_azienda);
                /*
                'This is the call to the SubMotore sub and it involves setting up the variables to be sent as
                'arguments should SubMotore need them and then receiving them back.  Notice that we test
                'each to see if SubMotore is returning the variable used as the index into the array of arguments
                'and only assign global variables in that case.
                */
                var argu = new object[] {file_config_azienda, mainDirFolder, primoAvvio, dotNetMessage};
                // SubMotore may change any of the four values, and the changes reach the static
                // fields used on later passes.
                bool[] argu_byref = new bool[] {true, true, true, true};
                NewLateBinding.LateCall(classMotore, null, "SubMotore", argu, null, null, argu_byref, true);
                if (argu_byref[0])
                    file_config_azienda = Conversions.ToString(argu[0]);
                if (argu_byref[1])
                    mainDirFolder = Conversions.ToString(argu[1]);
                if (argu_byref[2])
                    primoAvvio = Conversions.ToBoolean(argu[2]);
                if (argu_byref[3])
                    dotNetMessage = Conversions.ToString(argu[3]);
                // Recording the time even on a manual run means a later start must again wait
                // sleepTime for this configuration.
                setLastExecutionFile(file_config_azienda);
            }
            else
            {
                Console.WriteLine(Conversions.ToString(DateTime.Now) + " - Questa configurazione non può essere ancora elebaorata: " + file_config_azienda);
                Console.WriteLine("");
                // For example, sleepTime 2700000 and timex 1800000 (30 minutes) gives 900000 /
                // 1000 / 60 = 15 minutes left.
                Console.WriteLine(Conversions.ToString(DateTime.Now) + " - Tempo rimanente: " + Conversions.ToString((sleepTime - timex) / 1000d / 60d) + " Minuti");
            }

            Console.WriteLine("");
            return true;
        }

        public static void automatico()
        {
            DateTime datax = DateTime.Now;
            var timex = DateAndTime.DateDiff(DateInterval.Minute, ultimaEsecuzione, datax, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1);
            timex = timex * 60000;

            // effettua l'invio solo se hanno superato i 45 minuti
            if (timex >= sleepTime)
            {
                // The first-start wait applies only to the first due configuration, since
                // primoAvvio is cleared after this run.
                if (primoAvvio)
                {
                    // variabile utilizzata per attendere inizialmente il tempo espresso nel file di configurazione
                    Thread.Sleep(Conversions.ToInteger(NewLateBinding.LateGet(classMotore, null, "GetSettingItem", new object[] {mainDirFolder + file_config_azienda, "$sleepprimoavvio"}, null, null, null)));
                }

                /*
                'This is the call to the SubMotore sub and it involves setting up the variables to be sent as
                'arguments should SubMotore need them and then receiving them back.  Notice that we test
                'each to see if SubMotore is returning the variable used as the index into the array of arguments
                'and only assign global variables in that case.
                */
                var argu = new object[] {file_config_azienda, mainDirFolder, primoAvvio, dotNetMessage};
                bool[] argu_byref = new bool[] {true, true, true, true};
                NewLateBinding.LateCall(classMotore, null, "SubMotore", argu, null, null, argu_byref, true);
                if (argu_byref[0])
                    file_config_azienda = Conversions.ToString(argu[0]);
                if (argu_byref[1])
                    mainDirFolder = Conversions.ToString(argu[1]);
                if (argu_byref[2])
                    primoAvvio = Conversions.ToBoolean(argu[2]);
                if (argu_byref[3])
                    dotNetMessage = Conversions.ToString(argu[3]);
                setLastExecutionFile(file_config_azienda);
                // Cleared after SubMotore's ByRef value is copied back, so the wait is skipped
                // from now on whatever SubMotore returned.
                primoAvvio = false;
            }
            else
            {
                // Aspetta 10 Minuti prima di riprovare ed esegue solo se: è passato il tempo del parametro di configurazione
                Thread.Sleep(600000);
            }
        }

        public static void writeFatalErrorLog(string fatalMessage)
        {
            try
            {
                annoMese = DateAndTime.Now.ToString("yyyy-MM");
                // One file per month. For example, a message written in March 2024 goes to
                // FATAL_ERROR_log_file_2024-03.txt.
                nameLogFileDownload = mainDirFolder + @"dirLog\" + "FATAL_ERROR_log_file_" + annoMese + ".txt";
                if (!Directory.Exists(mainDirFolder + dirLog))
                    Directory.CreateDirectory(mainDirFolder + dirLog);
                // Opened in append mode, so messages build up in the month's file.
                fatalLogFile = Microsoft.VisualBasic.FileIO.FileSystem.OpenTextFileWriter(nameLogFileDownload, true);
                fatalLogFile.WriteLine(DateAndTime.Now.ToString("dd/MM/yyyy_HH:mm:ss") + "  -  " + fatalMessage);
                fatalLogFile.WriteLine(@"-------------------------------------------------------------------------------------------------------------------------");
            }
            catch (Exception ex)
            {
                try
                {
                    // If logging fails, the program only shows a message box and goes on.
                    Interaction.MsgBox("Errore nella creazione del 'fatal log file'. Ex: " + ex.Message);
                }
                catch (Exception)
                {
                }
            }
            finally
            {
                try
                {
                    // Closed in finally so the file is released whatever happened while writing.
                    fatalLogFile.Close();
                }
                catch (Exception ex)
                {
                    Interaction.MsgBox("Errore nella chiusura del 'fatal log file'. Ex: " + ex.Message);
                }
            }
        }

        public static void checkVersion()
        {
            // $versione from the configuration, compared below with the version in the application
            // info file.
            string TextLine = NewLateBinding.LateGet(classMotore, null, "GetSettingItem", new object[] {mainDirFolder + file_config_azienda, "$versione"}, null, null, null).ToString();
            string TextPath = @"C:\fatt_elett\info_applicazione.txt";
            string LineVersion;
            double configVersion, fileVersion = default(double);
            bool configEmpty = false;

            try
            {
                // Legge il file informazioni dell'applicazione per trovare la versione
                foreach (string lineText in File.ReadLines(TextPath))
                {
                    LineVersion = lineText;
                    // Every line containing Versione is parsed, so the last such line sets
                    // fileVersion.
                    if (LineVersion.Contains("Versione"))
                    {
                        int vlen = LineVersion.Length;
                        // Keeps everything after the first ten characters. A line shorter than ten
                        // characters gives Strings.Right a negative length, which throws and
                        // leaves versionOk false.
                        string vv = Strings.Right(LineVersion, vlen - 10);
                        LineVersion = vv;
                        vv = Strings.Replace(vv, ".", ",");
                        fileVersion = Convert.ToDouble(vv);
                    }
                }

                // Trasforma la versione in Double in modo da poterla comparare
                try
                {
                    // An empty $versione also fails conversion and falls to 1,0, so configEmpty
                    // keeps it from ever matching a file version of 1,0.
                    if (TextLine == "")
                    {
                        configEmpty = true;
                    }
                    TextLine = Strings.Replace(TextLine, ".", ",");
                    configVersion = Convert.ToDouble(TextLine);
                }
                catch (Exception)
                {
                    // Errore nella conversione imposto comunque a 1,0
                    configVersion = Convert.ToDouble("1,0");
                }

                if (fileVersion == configVersion & !configEmpty)
                {
                    // Le versioni comaciano
                    versionOk = true;
                    // Holds the comma form (2,3 for 2.3), which Main shows as the console title.
                    versione = TextLine;
                }
            }
            catch (Exception ex)
            {
                Interaction.MsgBox("Errore verifica versione programma. Ex: " + ex.Message);
            }
        }

        public static void checkDotNetVersion()
        {
            // A failed check only shows a message; dotNetMessage then stays unchanged and the
            // program continues.
            var chk_dotnet = new VerDotNet();
            string isDotNetversion = "non trovata";
            try
            {
                isDotNetversion = chk_dotnet.getDotNetVersion45greater().ToString();
                dotNetMessage = "Versione .NET Compatibile trovata: " + isDotNetversion;
            }
            catch (Exception ex)
            {
                Interaction.MsgBox("Errore nella ricerca del .NET Framework" + "\r\n" + "Eccezione:" + ex.Message, MsgBoxStyle.Critical);
            }
        }

        public static string GetLineNumber(Exception ex)
        {
            var trace = new StackTrace(ex, true);
            // Frame 0 of an exception trace is where the exception was thrown. GetFileLineNumber
            // gives 0 when no debug symbol information is available.
            return trace.GetFrame(0).GetFileLineNumber().ToString();
        }

        public static void getLastExecutionFile(string configFileName)
        {
            // The state file sits beside the configuration, named elab_ plus the configuration
            // file name.
            string File = mainDirFolder + "elab_" + configFileName;
            try
            {
                if (System.IO.File.Exists(File))
                {
                    // FileShare.ReadWrite lets the file be read while another process has it open
                    // for writing.
                    using (FileStream fs = new FileStream(File, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                    using (var fileS = new StreamReader(fs))
                    {
                        // Only the first line is read as the last run time.
                        ultimaEsecuzione = Conversions.ToDate(fileS.ReadLine());
                        fs.Close();
                        fileS.Close();
                        return;
                    }
                }
            }
            catch (Exception ex)
            {
                fatalMessage = "Errore nella lettura del file: " + File + ", Ex: " + ex.Message;
                writeFatalErrorLog(fatalMessage);
            }

            // Used when the file is missing or unreadable, so the configuration is treated as last
            // run at midnight. For example, at 00:20 with a 45-minute sleepTime it waits until
            // 00:45.
            ultimaEsecuzione = DateTime.Today;
        }

        public static void setLastExecutionFile(string configFileName)
        {
            string File = mainDirFolder + "elab_" + configFileName;
            try
            {
                // Drops only the last line and keeps any earlier ones. With the usual single line,
                // the file ends up holding just the new time.
                if (System.IO.File.Exists(File))
                {
                    List<string> file_read = new List<string>(System.IO.File.ReadAllLines(File));
                    if (file_read.Count > 0)
                        file_read.RemoveAt(file_read.Count - 1);
                    System.IO.File.WriteAllLines(File, file_read.ToArray());
                }

                StreamWriter outFile = Microsoft.VisualBasic.FileIO.FileSystem.OpenTextFileWriter(File, true);
                // Written with DateTime's default string form, which getLastExecutionFile reads
                // back with Conversions.ToDate.
                outFile.WriteLine(DateTime.Now);
                outFile.Close();
            }
            catch (Exception ex)
            {
                fatalMessage = "Errore nella scrittura del file: " + File + ", Ex: " + ex.Message;
                // A failed write is only logged, so the configuration keeps its previous last run
                // time.
                writeFatalErrorLog(fatalMessage);
            }
        }
    }
}
