/*
 * Test fixture that gives each test a working /fatt_elett/ folder holding the script and info file
 * the program expects, then removes whatever the test added. The constructor records the entries
 * already present. Configurazione writes a configuration and creates its folders, and the two
 * static helpers run the built program as a child process. Dispose deletes every entry that is not
 * in the recorded set.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;

namespace fe_pdv.Tests
{
    // C:\fatt_elett\ dei programmi e' /fatt_elett/ (stubs/cdrive.c): i test vi creano i propri file e li tolgono alla fine; ogni classe di test ne deriva
    public class CartellaFattElett : IDisposable
    {
        public const string Cartella = "/fatt_elett/";
        private readonly HashSet<string> presenti;

        public CartellaFattElett()
        {
            Directory.CreateDirectory(Cartella);
            // The snapshot is taken before the info file and the script are written, so Dispose
            // removes those two again if they were not already there.
            presenti = new HashSet<string>(Directory.GetFileSystemEntries(Cartella, "*", SearchOption.AllDirectories));
            if (!File.Exists(Cartella + "info_applicazione.txt"))
                File.WriteAllText(Cartella + "info_applicazione.txt", "Versione: 1.0\r\nAvvio automatico: false\r\n");
            // The copy is overwritten each time, so the script from the test build is the one that
            // runs.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "invia_ricevi.php"), Cartella + "invia_ricevi.php", true);
        }

        // Configurazione di prova: le cartelle di invio, ricezione e server stanno in /fatt_elett/<nome>/
        public string Configurazione(string nome, string avvioAuto, string versione = "1.0", string execPath = "php")
        {
            foreach (string sotto in new[] { "invio", "ricezione", "server/in", "server/out" })
                Directory.CreateDirectory(Cartella + nome + "/" + sotto);
            string file = "config_" + nome + ".php";
            File.WriteAllLines(Cartella + file, new[] {
                "<?php", "$avvioauto = '" + avvioAuto + "';", "$sleeptime = '2700000';", "$sleepprimoavvio = '10';",
                "$versione = '" + versione + "';", "$execpath = '" + execPath + "';", "$scriptsname = 'invia_ricevi.php';",
                "$dirinvio = 'C:/fatt_elett/" + nome + "/invio/';", "$dirricezione = 'C:/fatt_elett/" + nome + "/ricezione/';",
                "$server = 'C:/fatt_elett/" + nome + "/server';" });
            // Only the file name is returned, because Motore joins it to the main folder itself.
            return file;
        }

        // Avvia fe_pdv.exe come lo avvia l'utente; stdin rediretto: "Premi un tasto" non attende
        public static Process AvviaFePdv(string mono = "mono")
        {
            var startInfo = new ProcessStartInfo(mono, "\"" + typeof(Motore).Assembly.Location + "\"")
            {
                UseShellExecute = false,
                RedirectStandardInput = true,
                RedirectStandardOutput = true
            };
            return Process.Start(startInfo);
        }

        public static string EseguiFePdv()
        {
            using (Process processo = AvviaFePdv())
            {
                // Output is read to the end before waiting, so a full pipe cannot block the child
                // while the test waits for it.
                string uscita = processo.StandardOutput.ReadToEnd();
                processo.WaitForExit();
                return uscita;
            }
        }

        public void Dispose()
        {
            // Longest paths come first, so files and subfolders are deleted before the folders
            // that hold them. The existence checks skip entries already removed along with a
            // parent.
            foreach (string voce in Directory.GetFileSystemEntries(Cartella, "*", SearchOption.AllDirectories).OrderByDescending(v => v.Length))
                if (!presenti.Contains(voce))
                {
                    if (Directory.Exists(voce))
                        Directory.Delete(voce, true);
                    else if (File.Exists(voce))
                        File.Delete(voce);
                }
        }
    }
}
