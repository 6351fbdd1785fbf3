/*
 * Keeps a license record in a file named lic.is under the given folder. The record is
 * pipe-separated text, padded with '*' to a multiple of 16 characters, AES-encrypted without
 * padding and stored as hex. foo with eORd 0 writes a record. With eORd 1 it creates a first
 * record when the file is missing or empty; otherwise it checks the stored fields against the
 * caller's text, the count of running CALLARO processes, the clock and a time kept in the
 * registry. A failed check sets SECRETURNINFO to a numbered code; a pass restamps field 6 and the
 * registry value. reWrite replaces field 5. All times come from getSeconds.
 */
using Fastenshtein;
using Microsoft.Win32;
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Windows.Forms;

namespace seldaza
{
    public class IS
    {
        /// <summary>
        /// Set by foo so that the first-run branch can kill the process with this id.
        /// </summary>
        private int _PID;
        public bool main()
        {
            return false;
        }
        /// <summary>
        /// Returns false on every path; results come back only through returnInfo ("kind|end time")
        /// and SECRETURNINFO ("code|false"). The eORd 1 branch calls itself with eORd 0 to write
        /// the updated record back.
        /// </summary>
        public bool foo(string locatie, string txt, int PID, int eORd, IntPtr hwnd, bool flag, ref string returnInfo, ref string SECRETURNINFO)
        {

            _PID = PID;

            switch (eORd)
            {
                case 0:
                    // The cipher runs with PaddingMode.None, so the text must fill whole 16-byte
                    // blocks. For example, a 20-character text gets 12 '*' characters to reach 32.
                    while (txt.Count() % 16 != 0)
                    {
                        txt += "*";
                    }
                    var encrypted = Encrypt(txt, pass, IV);
                    // BitConverter gives pairs of uppercase hex digits joined by '-'. Removing the
                    // dashes leaves the plain hex that Decrypt parses back.
                    File.WriteAllText(Path.Combine(locatie, "lic.is"), BitConverter.ToString(encrypted).Replace("-", ""));
                    break;
                case 1:
                    double suspect = 0;
                    try
                    {
                        // If the value name is absent, GetValue yields "" and the parse throws. If
                        // the key itself is absent, ToString on null throws. Both are swallowed
                        // and leave suspect at 0, so 0 means no usable stored time.
                        suspect = long.Parse(Registry.GetValue(@"HKEY_CURRENT_USER\Microsoft\Event Manager", "EventID", "").ToString());
                    }
                    catch
                    {
                    }
                    bool AvailXX = false;
                    bool fisierBanda = false;
                    string citeste = "";
                    if (File.Exists(Path.Combine(locatie, "lic.is")))
                    {
                        citeste = File.ReadAllText(Path.Combine(locatie, "lic.is"));
                        // An empty file counts the same as a missing one and leads to the
                        // first-run branch.
                        if (citeste.Count() > 0)
                            fisierBanda = true;
                    }
                    if (!fisierBanda)
                    {
                        // A stored registry time with no license file ends the process named by
                        // PID instead of issuing a fresh record.
                        if (suspect > 0)
                        {
                            MessageBox.Show("Ati beneficiat deja de o versiune demo!");
                            Process.GetProcessById(_PID).Kill();
                            return false;
                        }
                        // The caller's text needs at least seven fields. Fields 3 to 6 are
                        // replaced: 3 becomes "0", and 4 and 6 become the current time. Field 5 is
                        // now plus 2592000 (30 × 86400), so now = 1000 gives 2593000.
                        string[] txts = txt.Split('|');
                        txts[3] = "0";
                        txts[4] = getSeconds(DateTime.Now).ToString();
                        txts[5] = (long.Parse(txts[4]) + 2592000).ToString();// one month in demo period
                        txts[6] = txts[4];
                        string newtxt = string.Join("|", txts);
                        string crapput = string.Empty;
                        // Mode 0 only encrypts and writes, so the ref results of this call are
                        // thrown away.
                        foo(locatie, newtxt, PID, 0, hwnd, flag, ref crapput, ref crapput);

                        // Reading the file back confirms the write happened. On success the caller
                        // gets "0|" plus the end time; on failure a message is shown and the
                        // process is killed.
                        if (File.ReadAllText(Path.Combine(locatie, "lic.is")).Count() > 5)
                            returnInfo = txts[3] + "|" + txts[5];
                        else
                        {
                            MessageBox.Show("Drepturi insuficiente!");
                            Process.GetProcessById(_PID).Kill();
                        }
                        return false;
                    }

                    // Under Unix, copies run inside the Mono runtime and are counted by
                    // CopiiSubMono. Elsewhere they are counted by process name.
                    int kill = Environment.OSVersion.Platform == PlatformID.Unix ? CopiiSubMono("CALLARO") : Process.GetProcessesByName("CALLARO").Count();

                    string desc = Decrypt(citeste, pass, IV);
                    string[] xdes = txt.Split('|');
                    string[] desp = desc.Split('|');

                    string lowDesp = desp[0].ToLower();
                    string lowXdes = xdes[0].ToLower();

                    // Field 0 is compared case-insensitively. A mismatch fails only when the
                    // Levenshtein distance exceeds 10, so "abc" against "abd" (distance 1) passes.
                    if (lowDesp != lowXdes)
                    {
                        if (Levenshtein.Distance(lowDesp, lowXdes) > 10)
                        {
                            try
                            {
                                // Writing this log is optional; any error is ignored.
                                File.WriteAllText(Path.Combine(locatie, "log.is"), $"f:{lowDesp}?r:{lowXdes}");
                            } catch
                            {
                            }
                            SECRETURNINFO = "0|false";
                            // The same kind digit is computed before each return. It is "2" when
                            // field 3 is not 0. When field 3 is 0, it is "1" if field 5 minus
                            // field 4 exceeds 5000000, otherwise "0". A record made by the
                            // first-run branch spans 2592000, so it gives "0".
                            string RR = "2";
                            long aible = long.Parse(desp[5]) - long.Parse(desp[4]);
                            if (long.Parse(desp[3]) == 0)
                            {
                                if (aible > 5000000)
                                {
                                    RR = "1";
                                }
                                else
                                {
                                    RR = "0";
                                }
                            }

                            returnInfo = RR + "|" + desp[5];
                            return false;
                        }
                    }
                        // This check runs whether or not field 0 matched. It fails with code 1
                        // when the stored field 1 is numerically smaller than the caller's field
                        // 1.
                        if (long.Parse(desp[1]) < long.Parse(xdes[1]))
                        {
                            SECRETURNINFO = "1|false";
                            string RR = "2";
                            // Declared double here but holds the same difference, so the kind
                            // digit is computed as in the other branches.
                            double aible = long.Parse(desp[5]) - long.Parse(desp[4]);
                            if (double.Parse(desp[3]) == 0)
                            {
                                if (aible > 5000000)
                                {
                                    RR = "1";
                                }
                                else
                                {
                                    RR = "0";
                                }
                            }

                            returnInfo = RR + "|" + desp[5];
                            return false;
                        }

                        // Unless flag is set, this fails when more copies run than field 2 allows.
                        // A count of exactly 1 never fails: with field 2 = 2, a count of 3 fails,
                        // but a count of 1 passes even when field 2 is 0.
                        if (!flag && long.Parse(desp[2]) < kill && kill != 1)
                        {
                            SECRETURNINFO = "2|false";
                            string RR = "2";
                            long aible = long.Parse(desp[5]) - long.Parse(desp[4]);
                            if (long.Parse(desp[3]) == 0)
                            {
                                if (aible > 5000000)
                                {
                                    RR = "1";
                                }
                                else
                                {
                                    RR = "0";
                                }
                            }

                            returnInfo = RR + "|" + desp[5];
                            return false;
                        }

                        //verificare expirare
                        if (double.Parse(desp[3]) == 0)
                        {
                            // When field 3 is 0 the record is bounded. A current time after field
                            // 5 gives code 3, and a time before field 4 gives code 4.
                            if (getSeconds(DateTime.Now) > long.Parse(desp[5]))
                            {
                                SECRETURNINFO = "3|false";
                                string RR = "2";
                                long aible = long.Parse(desp[5]) - long.Parse(desp[4]);
                                if (long.Parse(desp[3]) == 0)
                                {
                                    if (aible > 5000000)
                                    {
                                        RR = "1";
                                    }
                                    else
                                    {
                                        RR = "0";
                                    }
                                }
                                returnInfo = RR + "|" + desp[5];
                                return false;
                            }
                            if (getSeconds(DateTime.Now) < long.Parse(desp[4]))
                            {
                                SECRETURNINFO = "4|false";
                                string RR = "2";
                                long aible = long.Parse(desp[5]) - long.Parse(desp[4]);
                                if (long.Parse(desp[3]) == 0)
                                {
                                    if (aible > 5000000)
                                    {
                                        RR = "1";
                                    }
                                    else
                                    {
                                        RR = "0";
                                    }
                                }
                                returnInfo = RR + "|" + desp[5];
                                return false;
                            }
                        }
                        else
                        {
                            // When field 3 is not 0 there is no end check. The only failure is a
                            // clock earlier than the last recorded time in field 6 (code 5).
                            if (getSeconds(DateTime.Now) < long.Parse(desp[6]))
                            {
                                SECRETURNINFO = "5|false";
                                string RR = "2";
                                long aible = long.Parse(desp[5]) - long.Parse(desp[4]);
                                if (long.Parse(desp[3]) == 0)
                                {
                                    if (aible > 5000000)
                                    {
                                        RR = "1";
                                    }
                                    else
                                    {
                                        RR = "0";
                                    }
                                }
                                returnInfo = RR + "|" + desp[5];
                                return false;
                            }
                        }

                        //verify time-sanity

                        if (suspect != 0)
                        {
                            // This compares the record against the registry time. It fails when
                            // field 6 has moved away from field 4 and lags the registry value by
                            // more than 120 seconds. For example, registry 5000 and field 6 4800
                            // fails, since 4800 < 4880.
                            if (long.Parse(desp[6]) != long.Parse(desp[4]) && long.Parse(desp[6]) < suspect - 120)
                            {
                                AvailXX = true;
                                SECRETURNINFO = "6|false";
                                string RR = "2";
                                long aible = long.Parse(desp[5]) - long.Parse(desp[4]);
                                if (long.Parse(desp[3]) == 0)
                                {
                                    if (aible > 5000000)
                                    {
                                        RR = "1";
                                    }
                                    else
                                    {
                                        RR = "0";
                                    }
                                }
                                returnInfo = RR + "|" + desp[5];
                                return false;
                            }
                        }

                        // One reading of the clock feeds both the registry and field 6, so the two
                        // stay equal after a pass.
                        long _susActual = getSeconds(DateTime.Now);

                        // AvailXX is set only in the branch above, and that branch returns. Every
                        // path that reaches here therefore writes the registry.
                        if (!AvailXX)
                        {
                            suspect = _susActual;
                            Registry.SetValue(@"HKEY_CURRENT_USER\Microsoft\Event Manager", "EventID", suspect);
                        }

                        desp[6] = _susActual.ToString();

                        string crapt = string.Empty;
                        // Saving the new field 6 makes the next run's checks compare against this
                        // run's time.
                        foo(locatie, string.Join("|", desp), PID, 0, hwnd, flag, ref crapt, ref crapt);

                        string R = "2";
                        long able = long.Parse(desp[5]) - long.Parse(desp[4]);
                        if (long.Parse(desp[3]) == 0)
                        {
                            if (able > 5000000)
                            {
                                R = "1";
                            }
                            else
                            {
                                R = "0";
                            }
                        }

                        returnInfo = R + "|" + desp[5];
                    break;

            }
            return false;
        }
        /// <summary>
        /// Decrypts the stored record, sets field 5 to newt, then pads and re-encrypts it the same
        /// way foo mode 0 does. Always returns false.
        /// </summary>
        public bool reWrite(string locatie, long newt)
        {
            string desc = string.Empty;
            try
            {
                desc = Decrypt(File.ReadAllText(Path.Combine(locatie, "lic.is")), pass, IV);
            }catch
            {
            }

            string[] desp = desc.Split('|');
            desp[5] = newt.ToString();

            string newtxt = string.Join("|", desp);
            // The decrypted text keeps its old '*' padding, so the length after joining can
            // already be a multiple of 16.
            while (newtxt.Count() % 16 != 0)
            {
                newtxt += "*";
            }
            var encrypted = Encrypt(newtxt, pass, IV);
            File.WriteAllText(Path.Combine(locatie, "lic.is"), BitConverter.ToString(encrypted).Replace("-", ""));

            return false;
        }
        /// <summary>
        /// Returns true for any t.
        /// </summary>
        public bool gCert(string t)
        {
            try
            {
                return true;
            } catch (Exception)
            {
                return false;
            }
        }
        // Under Mono every other copy is named after the runtime ("mono-sgen"): a copy is a mono
        // process whose program (its first argument that is no option) is <name>.exe.
        private static int CopiiSubMono(string name)
        {
            // Each /proc/<id>/cmdline holds NUL-separated arguments, and args[0] is the runtime's
            // path. For "mono\0--debug\0/opt/CALLARO.exe\0" the program found is
            // "/opt/CALLARO.exe", which matches the name "CALLARO".
            int n = 0;
            foreach (Process p in Process.GetProcesses())
            {
                try
                {
                    string[] args = File.ReadAllText("/proc/" + p.Id + "/cmdline").Split('\0');
                    string program = args.Skip(1).FirstOrDefault(a => !a.StartsWith("-"));
                    if (Path.GetFileName(args[0]).StartsWith("mono") && program != null
                        && string.Equals(Path.GetFileName(program), name + ".exe", StringComparison.OrdinalIgnoreCase))
                        n++;
                }
                catch (IOException)
                {
                    // the process ended meanwhile
                }
            }
            return n;
        }

        private long getSeconds(DateTime d)
        {
            // Seconds are counted from this fixed start point in local time.
            DateTime _pointStart = new DateTime(2012, 12, 12);
            TimeSpan RArezultat = d - _pointStart;
            // Ceiling rounds a partial second up, so 0.2 s after the start gives 1.
            return long.Parse(Math.Ceiling(RArezultat.TotalSeconds).ToString());
        }

        private static byte[] Encrypt(string plainText, byte[] Key, byte[] IV)
        {
            byte[] encrypted;

            using (AesManaged aesAlg = new AesManaged())
            {
                // With no padding, input that does not fill whole blocks cannot be encrypted,
                // which is why callers append '*'. The cipher mode is the AesManaged default.
                aesAlg.Padding = PaddingMode.None;
                ICryptoTransform encryptor = aesAlg.CreateEncryptor(Key, IV);
                using (MemoryStream msEncrypt = new MemoryStream())
                {
                    using (CryptoStream csEncrypt = new CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write))
                    {
                        using (StreamWriter swEncrypt = new StreamWriter(csEncrypt))
                        {
                            swEncrypt.Write(plainText);
                        }
                        // Disposing the StreamWriter also closes the CryptoStream, which flushes
                        // the final block. Reading the MemoryStream before that would miss it;
                        // ToArray still works on the closed stream.
                        encrypted = msEncrypt.ToArray();
                    }
                }
            }
            return encrypted;
        }

        private static string Decrypt(string text, byte[] Key, byte[] IV)
        {
            // Trim strips whitespace such as a trailing newline from the file. An odd number of
            // hex digits left after it makes StringToByteArrayFastest throw.
            var cipherText = StringToByteArrayFastest(text.Trim());
            string plaintext = null;

            // Create an AesManaged object  
            // with the specified key and IV,
            using (AesManaged aesAlg = new AesManaged())
            {
                aesAlg.Padding = PaddingMode.None;
                ICryptoTransform decryptor = aesAlg.CreateDecryptor(Key, IV);

                using (MemoryStream msDecrypt = new MemoryStream(cipherText))
                {
                    using (CryptoStream csDecrypt = new CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read))
                    {
                        using (StreamReader srDecrypt = new StreamReader(csDecrypt))
                        {
                            // The text comes back with its '*' padding still attached to the last
                            // field.
                            plaintext = srDecrypt.ReadToEnd();
                        }
                    }
                }
            }
            return plaintext;
        }

        private static byte[] StringToByteArrayFastest(string hex)
        {
            if (hex.Length % 2 == 1) throw new Exception("The binary key cannot have an odd number of digits");
            byte[] arr = new byte[hex.Length >> 1];
            for (int i = 0; i < hex.Length >> 1; ++i)
            {
                // Each pair of digits forms one byte, high digit first; "A3" gives 10 × 16 + 3 =
                // 163.
                arr[i] = (byte)((GetHexVal(hex[i << 1]) << 4) + GetHexVal(hex[(i << 1) + 1]));
            }
            return arr;
        }

        private static int GetHexVal(char hex)
        {
            int val = (int)hex;
            // Digits '0' to '9' (codes 48 to 57) lose 48, and 'A' to 'F' (65 to 70) lose 55, which
            // maps them to 10 to 15. Only these characters, the ones BitConverter writes, map into
            // 0 to 15.
            return val - (val < 58 ? 48 : 55);
        }
        /// <summary>
        /// A 32-byte key selects 256-bit AES. Key and IV are the same for every record, so the same
        /// text always gives the same file contents.
        /// </summary>
        private readonly byte[] pass = new byte[] { 0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31 };
        /// <summary>
        /// The IV length matches the 16-byte AES block.
        /// </summary>
        private readonly byte[] IV = new byte[16];
    }
}
