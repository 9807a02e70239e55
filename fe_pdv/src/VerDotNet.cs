/*
 * Reports the .NET Framework versions recorded in the registry under HKLM NDP. One method maps the
 * Release number of v4 Full to a version name. The other lists the Version values of the keys
 * whose names start with v.
 */
using Microsoft.Win32;
using System;
using System.Collections.Generic;

namespace fe_pdv
{
    public class VerDotNet
    {
        private const string chiaveNdp = @"SOFTWARE\Microsoft\NET Framework Setup\NDP\";

        // Versione 4.5 o successiva dal valore Release di NDP\v4\Full (tabella di Microsoft)
        public string getDotNetVersion45greater()
        {
            using (RegistryKey chiave = Registry.LocalMachine.OpenSubKey(chiaveNdp + @"v4\Full\"))
            {
                // A missing key or a missing Release value gives the same not-found text as a
                // number that is too low.
                object valore = chiave == null ? null : chiave.GetValue("Release");
                if (valore == null)
                    return "Nessuna versione 4.5 o successiva trovata";
                int release = Convert.ToInt32(valore);
                // Thresholds are checked from the highest down, so the first one reached names the
                // version. A Release of 461814 fails both 4.8 checks and returns 4.7.2, and
                // anything below 378389 falls through to the not-found message.
                if (release >= 533320) return "4.8.1 o successiva";
                if (release >= 528040) return "4.8";
                if (release >= 461808) return "4.7.2";
                if (release >= 461308) return "4.7.1";
                if (release >= 460798) return "4.7";
                if (release >= 394802) return "4.6.2";
                if (release >= 394254) return "4.6.1";
                if (release >= 393295) return "4.6";
                if (release >= 379893) return "4.5.2";
                if (release >= 378675) return "4.5.1";
                if (release >= 378389) return "4.5";
                return "Nessuna versione 4.5 o successiva trovata";
            }
        }

        // Versioni installate sotto NDP\v*, con il loro valore Version (o quello delle sottochiavi, es. v4\Full)
        public List<string> getDotNetVersion45lesser()
        {
            var versioni = new List<string>();
            using (RegistryKey ndp = Registry.LocalMachine.OpenSubKey(chiaveNdp))
            {
                // With no NDP key the method returns an empty list rather than null.
                if (ndp == null)
                    return versioni;
                foreach (string nome in ndp.GetSubKeyNames())
                {
                    // Only keys such as v2.0.50727 or v4 are read, and all other NDP subkeys are
                    // skipped.
                    if (!nome.StartsWith("v"))
                        continue;
                    using (RegistryKey chiave = ndp.OpenSubKey(nome))
                    {
                        string versione = Convert.ToString(chiave.GetValue("Version", ""));
                        // A key with its own Version gives one entry, with two spaces before the
                        // version. Otherwise each of its subkeys, such as v4 Full, gives its own
                        // entry, even when that subkey's Version is empty.
                        if (versione != "")
                            versioni.Add(nome + "  " + versione);
                        else
                            foreach (string sottoNome in chiave.GetSubKeyNames())
                                using (RegistryKey sottoChiave = chiave.OpenSubKey(sottoNome))
                                    versioni.Add(nome + " " + sottoNome + "  " + sottoChiave.GetValue("Version", ""));
                    }
                }
            }
            return versioni;
        }
    }
}
