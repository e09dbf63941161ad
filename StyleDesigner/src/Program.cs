/*
 * Opens a standalone style designer over a new, empty report. If the first command-line argument
 * ends in .sts, that file's styles are loaded into the report first; other extensions are ignored.
 * Exceptions from loading or running are caught and passed to StiExceptionProvider.Show.
 */
using System;
using System.Windows.Forms;
using Stimulsoft.Report;
using Stimulsoft.Report.Design;
using System.IO;
using Stimulsoft.Base.Design;
using Stimulsoft.Report.Components;

namespace StyleDesigner
{
    static class Program
    {
        /// <summary>
        /// Главная точка входа для приложения.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            StiReport report = new StiReport();

            if (args != null && args.Length > 0)
            {
                #region Load Stimulsoft Report

                try
                {
                    string file = args[0];
                    // Lowering with the invariant culture lets ".STS" match under any system
                    // culture.
                    string ext = Path.GetExtension(file).ToLower(System.Globalization.CultureInfo.InvariantCulture);
                    switch (ext)
                    {
                        case ".sts":
                            report.Styles.Load(file);
                            break;
                    }
                }
                catch (Exception e)
                {
                    // After a failed load, execution continues and the designer still opens on the
                    // same report.
                    Stimulsoft.Base.StiExceptionProvider.Show(e);
                }
                #endregion
            }

            try
            {
                #region Creating Apllication
                // The cast gives the null argument a type for overload resolution; the designer
                // edits the report's own style collection.
                StiStyleDesigner form = new StiStyleDesigner((StiDesignerControl)null, report, report.Styles);

                form.ShowInTaskbar = true;
                Application.Run(form);
                #endregion
            }
            catch (Exception e)
            {
                Stimulsoft.Base.StiExceptionProvider.Show(e);
            }
        }
    }
}
