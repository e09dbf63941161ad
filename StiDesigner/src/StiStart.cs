/*
 * Starts the report designer application. The first command-line argument, if given, picks a file,
 * and its extension decides how that file is loaded into a single report object. The template
 * cases open that report in the designer. The document cases instead show it in the viewer. A
 * failed load is reported and startup continues with whatever the report holds.
 */
namespace StiDesigner
{
	public static class StiStart
	{
		[System.STAThread()]
		static void Main(string[] args)
		{
            // These adapter flags are set at the start of Main, before any file is loaded or any
            // designer or viewer is created.
            Stimulsoft.Report.StiOptions.Dictionary.DataAdapters.TryToLoadDB2Adapter = true;
            Stimulsoft.Report.StiOptions.Dictionary.DataAdapters.TryToLoadFirebirdAdapter = true;
            Stimulsoft.Report.StiOptions.Dictionary.DataAdapters.TryToLoadMySqlAdapter = true;
            Stimulsoft.Report.StiOptions.Dictionary.DataAdapters.TryToLoadOracleClientAdapter = true;
            Stimulsoft.Report.StiOptions.Dictionary.DataAdapters.TryToLoadPostgreSQLAdapter = true;
            Stimulsoft.Report.StiOptions.Dictionary.DataAdapters.TryToLoadSqlCeAdapter = true;
            Stimulsoft.Report.StiOptions.Dictionary.DataAdapters.TryToLoadSQLiteAdapter = true;
            Stimulsoft.Report.StiOptions.Dictionary.DataAdapters.TryToLoadVistaDBAdapter = true;
            Stimulsoft.Report.StiOptions.Dictionary.DataAdapters.TryToLoadUniDirectAdapter = true;

            // Visual styles are enabled before any form exists, including the password dialog
            // shown below.
            System.Windows.Forms.Application.EnableVisualStyles();
			System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(false);

			Stimulsoft.Report.StiReport report = new Stimulsoft.Report.StiReport();
			bool showPreview = false;

			try
			{
				if ((args != null) && (args.Length > 0))
				{
					string fileName = args[0];
					// The extension is lowercased with the invariant culture so ".MRT" matches
					// too. A missing or unlisted extension matches no case, so the new empty
					// report opens in the designer.
					string ext = System.IO.Path.GetExtension(fileName).ToLower(System.Globalization.CultureInfo.InvariantCulture);
					
					switch (ext)
					{
						case ".mrt":
							report.Load(fileName);
							break;

						case ".mrz":
							report.Load(fileName);
							break;

						case ".mrx":
							{
								string password = string.Empty;

								// If the dialog is cancelled, the password stays empty and the
								// encrypted load is still attempted.
								using (var sform = new Stimulsoft.Report.StiLoadPasswordForm())
								{
									sform.FileName = fileName;
									if (sform.ShowDialog() == System.Windows.Forms.DialogResult.OK) password = sform.Password;
								}

								report.LoadEncryptedReport(fileName, password);
							}
							break;

						case ".mdc":
							// The document cases set showPreview, so the loaded result opens in
							// the viewer rather than the designer.
							report.LoadDocument(fileName);
							showPreview = true;
							break;

						case ".mdz":
							report.LoadDocument(fileName);
							showPreview = true;
							break;

						case ".mdx":
							{
								string password = string.Empty;

								using (var sform = new Stimulsoft.Report.StiLoadPasswordForm())
								{
									sform.FileName = fileName;
									if (sform.ShowDialog() == System.Windows.Forms.DialogResult.OK) password = sform.Password;
								}

								report.LoadEncryptedDocument(fileName, password);
								showPreview = true;
							}
							break;
					}
				}
			}
			catch (System.Exception ex)
			{
				// A load error is shown but does not stop startup; the second block still runs
				// with the report as it stands.
				Stimulsoft.Base.StiExceptionProvider.Show(ex);
			}

			try
			{
				if (showPreview)
				{
                    Stimulsoft.Report.StiOptions.Viewer.Windows.ShowInTaskbar = true;
                    report.Show(true);
				}
				else
				{
					Stimulsoft.Report.Design.StiDesigner.RunInDesignMode = true;

                    Stimulsoft.Report.StiOptions.Designer.ShowDesignerInTaskbar = true;

                    Stimulsoft.Report.StiSelectGuiHelper.SelectGui(Stimulsoft.Base.StiGuiMode.Gdi);

					// Application.Run blocks until the chosen designer form closes, and then Main
					// returns.
					if (Stimulsoft.Report.StiSelectGuiHelper.IsRibbonGui)
					{
						System.Windows.Forms.Application.Run(new Stimulsoft.Report.Design.StiRibbonDesigner(report));
					}
					else
					{
						System.Windows.Forms.Application.Run(new Stimulsoft.Report.Design.StiDesigner(report));
					}
				}
			}
			catch (System.Exception ex)
			{
				Stimulsoft.Base.StiExceptionProvider.Show(ex);
			}
		}
	}
}
