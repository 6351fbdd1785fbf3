using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace seldaza
{
    /// <summary>
    /// Runs the licence check of IS.foo on lic.is, in the program's folder, and fills the
    /// RagnarChild and INFO that the program shows and checks (Utile.CkINFO). INFO starts all
    /// false: whatever IS.foo does not pass stays refused.
    /// </summary>
    public class valloch
    {
        /// <summary>The folder that holds lic.is: the program's own folder.</summary>
        public static string Folder = AppDomain.CurrentDomain.BaseDirectory;

        /// <summary>The licence file that the check reads and writes (frmUpdateLic shows the same).</summary>
        public static string LicFile
        {
            get { return Path.Combine(Folder, "lic.is"); }
        }

        /// <summary>The start's check (SplashScreen): the count of running copies is checked too.</summary>
        public valloch(IntPtr hwnd, Form form, RagnarChild rc, INFO info)
            : this(hwnd, form, false, rc, info)
        {
        }

        /// <summary>The check while the program runs (frmMain's timer); flag skips the count of copies.</summary>
        public valloch(IntPtr hwnd, Form form, bool flag, RagnarChild rc, INFO info)
        {
            Check(hwnd, form, flag, rc, info);
        }

        /// <summary>The check at closing (frmMain.FormClosing): it leaves the last-seen time in lic.is.</summary>
        public valloch(IntPtr hwnd, Form form, bool flag, bool closing, RagnarChild rc, INFO info)
            : this(hwnd, form, flag, rc, info)
        {
        }

        private static void Check(IntPtr hwnd, Form form, bool flag, RagnarChild rc, INFO info)
        {
            // The record IS.foo reads: [0] machine, [1] program build, [2] copies allowed, [3] mode,
            // [4] start, [5] end, [6] last seen (IS.foo fills 3-6 for a demo). The build is that of the
            // form's assembly (the program's), or seldaza's own when no form is given. A last field follows
            // so that the '*' padding IS.foo leaves after its decrypt never sits on a number.
            Assembly program = form != null ? form.GetType().Assembly : typeof(valloch).Assembly;
            string record = string.Join("|", new[] {
                Environment.MachineName, program.GetName().Version.Build.ToString(), "1", "0", "0", "0", "0", "CALLARO" });

            string returnInfo = "", secReturnInfo = "";
            try
            {
                new IS().foo(Folder, record, Process.GetCurrentProcess().Id, 1, hwnd, flag, ref returnInfo, ref secReturnInfo);
            }
            catch (Exception)
            {
                // An unreadable lic.is (altered, cut) fails IS.foo's parse: refused, INFO stays false.
                return;
            }

            // returnInfo = "<kind>|<end seconds since 2012-12-12>"; a refusal also sets "<code>|false".
            string[] ret = returnInfo.Split('|');
            if (ret.Length < 2 || !int.TryParse(ret[0], out int kind) || !long.TryParse(ret[1], out long end))
                return;
            DateTime endDate = new DateTime(2012, 12, 12).AddSeconds(end);
            if (rc != null)
            {
                rc.boyOrgirl = kind;
                rc.birthDate = endDate.ToString("yyMMdd");
            }
            if (info == null)
                return;

            string code = secReturnInfo.Split('|')[0];
            info.LicCapacitate = code != "0" && code != "2";      // another machine's file; too many copies
            info.LicVersiune = code != "1";                       // program newer than the licence
            info.LicInTermen = code != "1";
            info.LicDataIniOK = code != "4";                      // clock before the start
            // expired (3), clock before the last start (5); IS.foo stops at 0-2 before its date
            // checks, so a time-limited kind past its end is refused here too.
            info.LicDataCurentaOK = code != "3" && code != "5" && !(kind != 2 && DateTime.Now > endDate);
            info.LicCorelatReg = code != "6";                     // an older lic.is put back
        }
    }
}
