/*
 * Reads settings from a PHP-style configuration file and runs the external send/receive script it
 * names, appending the script's output to a log kept for each configuration. SubMotore calls
 * GetSettingItem twice on the same file to get the interpreter and the script name. It then starts
 * the interpreter with the script path and the configuration path as arguments. Standard output
 * and standard error lines arrive on separate callbacks, and both go through one locked writer
 * that stamps each line with the time. hideConsole only switches the console window between hidden
 * and shown.
 */
using Microsoft.VisualBasic;
using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace fe_pdv
{
    public class Motore
    {
        [DllImport("kernel32.dll")]
        private static extern IntPtr GetConsoleWindow();

        [DllImport("user32.dll")]
        private static extern bool ShowWindow(IntPtr hWnd, int nCmdShow);

        // Legge il valore di una riga "$chiave = 'valore';" del file di configurazione
        public string GetSettingItem(string File, string Identifier)
        {
            string SettingItem = "";
            if (!System.IO.File.Exists(File))
                // File mancante: stringa vuota
                return "";
            using (var FileReader = new StreamReader(File))
            {
                while (FileReader.Peek() != -1)
                {
                    // Gli spazi ripetuti diventano uno solo; gli apici doppi valgono solo senza apici singoli; vince l'ultima riga trovata
                    string Str = Regex.Replace(FileReader.ReadLine(), @"\s{2,}", " ");
                    // The identifier must begin the line after runs of spaces are collapsed.
                    // "$spazi   =    'uno';" becomes "$spazi = 'uno';" and matches, while an
                    // indented line keeps one leading space and never matches.
                    if (Str.StartsWith(Identifier + "=") || Str.StartsWith(Identifier + " ="))
                    {
                        int FirstCharLocation = Str.IndexOf("'");
                        int SecondCharLocation = Str.LastIndexOf("'");
                        if (FirstCharLocation == -1)
                        {
                            FirstCharLocation = Str.IndexOf("\"");
                            SecondCharLocation = Str.LastIndexOf("\"");
                        }
                        // Equal positions mean only one quote character is present, and adjacent
                        // quotes give an empty string. A matching line with no usable pair leaves
                        // any earlier value unchanged. For "$misti = \"a 'b' c\";" the single
                        // quotes take precedence, so the result is "b".
                        if (FirstCharLocation != -1 && SecondCharLocation != -1 && FirstCharLocation != SecondCharLocation)
                            SettingItem = Str.Substring(FirstCharLocation + 1, SecondCharLocation - FirstCharLocation - 1);
                    }
                }
            }
            return SettingItem;
        }

        // "S" nasconde la finestra della console, altrimenti la mostra
        public void hideConsole(string nascondi)
        {
            ShowWindow(GetConsoleWindow(), nascondi == "S" ? 0 : 5);
        }

        // Esegue lo script di invio / ricezione della configurazione e ne scrive l'output nel log della configurazione
        public void SubMotore(ref string config, ref string mainDirFolder, ref bool primoAvvio, ref string dotNetMessage)
        {
            string execPath = GetSettingItem(mainDirFolder + config, "$execpath");
            string scriptsName = GetSettingItem(mainDirFolder + config, "$scriptsname");
            string dirLog = mainDirFolder + @"dirLog\";
            if (!Directory.Exists(dirLog))
                Directory.CreateDirectory(dirLog);

            // The log name is the configuration name with .log, so config_auto.php gives
            // dirLog\config_auto.log, which is opened for append.
            using (StreamWriter logFile = Microsoft.VisualBasic.FileIO.FileSystem.OpenTextFileWriter(dirLog + Path.ChangeExtension(config, ".log"), true))
            {
                Action<string> scriviLog = riga =>
                {
                    // The output and error callbacks run on different threads, so the lock keeps
                    // their lines from interleaving in the file.
                    lock (logFile)
                        logFile.WriteLine(DateAndTime.Now.ToString("dd/MM/yyyy_HH:mm:ss") + "  -  " + riga);
                };
                if (primoAvvio)
                    scriviLog(dotNetMessage);
                try
                {
                    // mainDirFolder must end with a separator, because the paths are built by
                    // plain concatenation. Both paths are quoted so that spaces in them survive.
                    var startInfo = new ProcessStartInfo(execPath, "\"" + mainDirFolder + scriptsName + "\" \"" + mainDirFolder + config + "\"")
                    {
                        UseShellExecute = false,
                        RedirectStandardOutput = true,
                        RedirectStandardError = true
                    };
                    using (Process processo = Process.Start(startInfo))
                    {
                        processo.OutputDataReceived += (s, e) => { if (e.Data != null) scriviLog(e.Data); };
                        processo.ErrorDataReceived += (s, e) => { if (e.Data != null) scriviLog(e.Data); };
                        processo.BeginOutputReadLine();
                        processo.BeginErrorReadLine();
                        // The parameterless wait also waits for the asynchronous readers to
                        // finish, so every script line is logged before the exit code check.
                        processo.WaitForExit();
                        if (processo.ExitCode != 0)
                            scriviLog("ERRORE, lo script " + scriptsName + " e' terminato con codice " + processo.ExitCode);
                    }
                }
                catch (Exception ex)
                {
                    // This catches a start failure, such as an interpreter that cannot be found.
                    // The script's own errors arrive instead as output lines or as a non-zero exit
                    // code.
                    scriviLog("ERRORE, impossibile eseguire " + execPath + " " + scriptsName + ", Ex: " + ex.Message);
                }
                // The separator is written without a timestamp after all callbacks are done, and
                // it marks the end of one run.
                logFile.WriteLine(@"-------------------------------------------------------------------------------------------------------------------------");
            }
        }
    }
}
