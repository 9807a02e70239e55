/*
 * Unit tests for Motore. They cover the parsing rules of GetSettingItem on a single file, and the
 * three ways a SubMotore run can end with an error line in the configuration log.
 */
using System.IO;
using Xunit;

namespace fe_pdv.Tests
{
    public class MotoreTests : CartellaFattElett
    {
        [Fact]
        public void GetSettingItem_RegoleDiLettura()
        {
            string file = Cartella + "config_regole.php";
            File.WriteAllLines(file, new[] {
                "$spazi   =    'uno';", "$doppi = \"due\";", "$misti = \"a 'b' c\";", "$ripetuta = 'prima';",
                "$ripetuta = 'ultima';", "$vuota = '';", "$senza = tre;", "  $rientrata = 'no';" });
            var motore = new Motore();

            Assert.Equal("uno", motore.GetSettingItem(file, "$spazi"));
            Assert.Equal("due", motore.GetSettingItem(file, "$doppi"));
            Assert.Equal("b", motore.GetSettingItem(file, "$misti"));
            Assert.Equal("ultima", motore.GetSettingItem(file, "$ripetuta"));
            // Adjacent quotes give an empty value. A line with no quotes, an indented line, a
            // missing key and a missing file also give an empty string.
            Assert.Equal("", motore.GetSettingItem(file, "$vuota"));
            Assert.Equal("", motore.GetSettingItem(file, "$senza"));
            Assert.Equal("", motore.GetSettingItem(file, "$rientrata"));
            Assert.Equal("", motore.GetSettingItem(file, "$mancante"));
            Assert.Equal("", motore.GetSettingItem(Cartella + "config_inesistente.php", "$spazi"));
        }

        [Theory]
        [InlineData("php", null, "ERRORE, cartella non trovata: C:/fatt_elett/errori/invio/")]
        [InlineData("programma_inesistente", "invio", "ERRORE, impossibile eseguire programma_inesistente invia_ricevi.php")]
        [InlineData("false", "invio", "ERRORE, lo script invia_ricevi.php e' terminato con codice 1")]
        public void SubMotore_ErroriNelLogDellaConfigurazione(string execPath, string cartellaCreata, string errore)
        {
            string config = Configurazione("errori", "N", "1.0", execPath);
            // Removing invio makes the php script report a missing folder. programma_inesistente
            // fails to start, and false exits with code 1.
            if (cartellaCreata == null)
                Directory.Delete(Cartella + "errori/invio");
            string mainDirFolder = @"C:\fatt_elett\";
            bool primoAvvio = false;
            string dotNetMessage = "";

            new Motore().SubMotore(ref config, ref mainDirFolder, ref primoAvvio, ref dotNetMessage);

            string[] righe = File.ReadAllLines(Cartella + "dirLog/config_errori.log");
            // The separator shows that the error came through the timestamped log writer.
            Assert.Contains(righe, riga => riga.Contains("  -  " + errore));
        }
    }
}
