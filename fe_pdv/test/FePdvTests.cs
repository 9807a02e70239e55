/*
 * End-to-end tests that run the built fe_pdv program against configurations in the shared test
 * folder, then check moved files, console text and log contents. Each test writes a configuration,
 * and usually an elab_ file with the last run time, starts the program, and inspects /fatt_elett/
 * before the fixture cleans it. The tests run one at a time because they all share that folder.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace fe_pdv.Tests
{
    // I lavori di fe_pdv, eseguiti dal suo Main come li avvia l'utente
    public class FePdvTests : CartellaFattElett
    {
        [Fact]
        public void AvvioAutomatico_EsegueLoScriptEScriveElab()
        {
            string config = Configurazione("auto", "S");
            // Ultima elaborazione di due ore fa: senza il file elab_ conterebbero i minuti da mezzanotte
            string elab = Cartella + "elab_" + config, prima = DateTime.Now.AddHours(-2) + Environment.NewLine;
            File.WriteAllText(elab, prima);
            File.WriteAllText(Cartella + "auto/invio/fattura.xml", "<f/>");
            File.WriteAllText(Cartella + "auto/server/out/esito.xml", "<e/>");

            using (Process processo = AvviaFePdv())
            {
                // This polls up to 300 times at 100 ms, about 30 seconds, until the program
                // rewrites elab_. The extra half second lets the log writes and file moves finish
                // before the kill.
                for (int attesa = 0; attesa < 300 && File.ReadAllText(elab) == prima; attesa++)
                    Thread.Sleep(100);
                Thread.Sleep(500);
                processo.Kill();
            }

            // The script moves files from invio to server/in, and files from server/out to
            // ricezione.
            Assert.True(File.Exists(Cartella + "auto/server/in/fattura.xml"));
            Assert.True(File.Exists(Cartella + "auto/ricezione/esito.xml"));
            string log = File.ReadAllText(Cartella + "dirLog/config_auto.log");
            Assert.Contains("Versione .NET Compatibile trovata: 4.8", log);
            Assert.Contains("Inviato: fattura.xml", log);
            Assert.Contains("Ricevuto: esito.xml", log);
            // elab_ must now hold a time from this run, not the one from two hours earlier.
            Assert.True(DateTime.Now - DateTime.Parse(File.ReadAllText(elab)) < TimeSpan.FromMinutes(1));
        }

        [Fact]
        public void AvvioManuale_EsegueSoloQuandoETempo()
        {
            string config = Configurazione("manuale", "N");
            File.WriteAllText(Cartella + "elab_" + config, DateTime.Now.AddHours(-2) + Environment.NewLine);
            File.WriteAllText(Cartella + "manuale/invio/prima.xml", "<f/>");

            // This first run is due, because the last run was two hours ago.
            string uscita = EseguiFePdv();
            Assert.Contains("Elaborazione: " + config, uscita);
            Assert.Contains("Premi un tasto per continuare", uscita);
            Assert.True(File.Exists(Cartella + "manuale/server/in/prima.xml"));

            File.WriteAllText(Cartella + "manuale/invio/seconda.xml", "<f/>");
            uscita = EseguiFePdv();
            Assert.Contains("Questa configurazione non può essere ancora elebaorata: " + config, uscita);
            // Accepting either 44 or 45 keeps a minute boundary between the two runs from failing
            // the test.
            Assert.Matches("Tempo rimanente: 4[45] Minuti", uscita);
            Assert.True(File.Exists(Cartella + "manuale/invio/seconda.xml"));
        }

        [Fact]
        public void SecondaIstanza_NonElaboraEAvvisa()
        {
            string config = Configurazione("doppia", "S");
            File.WriteAllText(Cartella + "elab_" + config, DateTime.Now + Environment.NewLine);
            // Come avvia.sh: una copia di mono con il nome fe_pdv, perche' GetProcessesByName trovi l'altra istanza
            string mono = Cartella + "doppia/fe_pdv";
            // /proc/self/exe is the runtime running the tests. It is copied so that both children
            // appear under the name fe_pdv.
            File.Copy("/proc/self/exe", mono);

            Process prima = AvviaFePdv(mono), seconda = null;
            try
            {
                // Reading the first line makes sure the first instance has really started before
                // the second one is launched.
                Assert.Equal("Start program: fe_pdv", prima.StandardOutput.ReadLine());
                seconda = AvviaFePdv(mono);
                // La seconda resta sul messaggio "gia' in esecuzione" senza scrivere nulla in console
                Assert.False(seconda.WaitForExit(3000));
                seconda.Kill();
                Assert.Equal("", seconda.StandardOutput.ReadToEnd());
            }
            finally
            {
                // Whatever is still running is killed even when an assert fails, so Dispose can
                // delete the copied runtime.
                foreach (Process processo in new[] { prima, seconda })
                    if (processo != null && !processo.HasExited)
                        processo.Kill();
            }
        }

        [Fact]
        public void VersioneObsoleta_ScriveFatalErrorENonElabora()
        {
            string config = Configurazione("vecchia", "N", "0.9");
            File.WriteAllText(Cartella + "vecchia/invio/fattura.xml", "<f/>");

            string uscita = EseguiFePdv();

            Assert.Contains("ERRORE, versione del file di configurazione obsoleta: " + config, uscita);
            // The name of the fatal error log carries the current year and month.
            string fatal = File.ReadAllText(Cartella + "dirLog/FATAL_ERROR_log_file_" + DateTime.Now.ToString("yyyy-MM") + ".txt");
            Assert.Contains("ERRORE, versione del file di configurazione obsoleta: " + config, fatal);
            // The file left in invio shows that nothing was sent.
            Assert.True(File.Exists(Cartella + "vecchia/invio/fattura.xml"));
        }
    }
}
