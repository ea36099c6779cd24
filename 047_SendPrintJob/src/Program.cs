/*
 * Moves a print job, named by a file given on the command line, into the print job folder while a
 * wait form shows progress. Main checks the single argument and prepares folders and registry
 * entries. It then runs PrintJob through an asynchronous delegate call and pumps UI messages until
 * that call finishes. PrintJob holds the monitor mutex throughout, starts the main executable if
 * the manager mutex did not yet exist, and purges EMF files no saved job references. It then
 * dispatches by extension: an INI file becomes a serialized job or a PDF export, and a .clpr
 * archive replaces the job list. Exceptions from the job reach Main through EndInvoke and go to
 * the bug report manager.
 */
using AbFlexTrans;
using RalreVex.Environment;
using RalreVex.Environment.Configuration;
using RalreVex.Environment.GUI;
using RalreVex.Environment.Helper;
using DevExpress.UserSkins;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace SendPrintJob
{
	static class Program
	{
		#region I.ext. libaries
		[DllImport("Kernel32.dll", CharSet = CharSet.Auto)]
		public static extern int GetPrivateProfileString(
		 string lpAppName,
		 string lpKeyName,
		 string lpDefault,
		 StringBuilder lpReturnedString,
		 int nSize,
		 string lpFileName);

		[DllImport("Kernel32.dll", CharSet = CharSet.Auto)]
		public static extern int GetPrivateProfileInt(
		 string lpAppName,
		 string lpKeyName,
		 int nDefault,
		 string lpFileName);
		#endregion

		[STAThread]
		static void Main()
		{
			try
			{
				AbFlexTrans.LanguageManager.InitializeLanguageManager(RalreVexSettings.Instance.SettingsKeeper);
				BonusSkins.Register();

				Application.EnableVisualStyles();
				Application.SetCompatibleTextRenderingDefault(false);

                String[] args = Environment.GetCommandLineArgs();
                // GetCommandLineArgs puts the executable path at index 0, so exactly one user
                // argument is required; with none or several the program exits without a message.
                if (args.Length != 2) return;
                string iniFileName = args[1];

                if (!System.IO.File.Exists(iniFileName))
                {
                    Logger.LogError("SendPrintJob.Program.Main()", "Ini file not found", "");
                    return;
                }

				ProgramManager.CreateFolders();
				ProgramManager.CreateRegistryEntries();


				var form = new WaitForm.WaitFormStrings("RalreVex 2012",
					LanguageManager.Instance.GetTranslation("SendPrintJob.Title1", "Printing document to RalreVex"),
					LanguageManager.Instance.GetTranslation("SendPrintJob.Title2", "Printing, please wait..."));
				WaitForm.formClosed += new EventHandler(ClosedWaitFormHandler);
				WaitForm.ShowWaitForm(form);


				PrintDelegate d = new PrintDelegate(PrintJob);
				// PrintJob runs off the UI thread, and the loop below keeps the wait form
				// responsive by calling DoEvents every 15 ms until the call completes.
				IAsyncResult iar = d.BeginInvoke(iniFileName, null, null);
				while (!iar.IsCompleted)
				{
					Application.DoEvents();
					Thread.Sleep(15);
				}

				// EndInvoke rethrows any exception PrintJob threw, so job failures land in the
				// catch below.
				d.EndInvoke(iar);
				WaitForm.CloseWaitForm(3);
			}
			catch (Exception e)
			{
				ProgramManager.BugreportManagerCall(e);
			}
		}

		static bool isWorking = true;

		static void ClosedWaitFormHandler(object sender, EventArgs e)
		{
			isWorking = false;
		}		

		private delegate void PrintDelegate(string iniFile);

		static void PrintJob(string fileArgument)
		{
			// The monitor mutex is held for the whole job: the cleanup, the file moves and the job
			// serialization all happen under it.
			using (MutexLock mutexLock = new MutexLock(Constants.monitorMutex))
			{
				WaitForm.ChangeProgressTo(20);
				Thread.Sleep(200);

				bool createdNew;
				// The mutex is opened only to learn whether it already existed; createdNew is true
				// when no process had created it, and the using block disposes it at once.
				using (cpsManagerMutex = new Mutex(false, @"Obrotia.CPSManager", out createdNew))
				{
				}

				if (createdNew)
				{
					// In that case the main executable beside this one is started with the
					// argument SendPrintJob.
					string path = Path.Combine(EnvironmentHelper.ExecutablePath, "RalreVex.exe");
					System.Diagnostics.Process.Start(path, "SendPrintJob");
				}

				// Cleanup runs before the new pages are moved in, so it only removes files left
				// over from earlier jobs, never the incoming ones.
				CleanPrintJobFolder();

				WaitForm.ChangeProgressTo(40);
				string extension = Path.GetExtension(fileArgument);
				// Both extension checks ignore case through ToUpper; a file with any other
				// extension does nothing.
				if (extension.ToUpper() == ".INI")
				{
					if (!PrinterConfiguration.IsPdfExportMode())
					{
						CreateJobFromIniFile(fileArgument);
					}
					else
					{						
						PdfExport(fileArgument);
					}
				}
				else if (extension.ToUpper() == (".clpr".ToUpper()))
				{
					OpenZippedJob(fileArgument);
				}
			}
		}

		private static void PdfExport(string fileArgument)
		{
			PrinterConfiguration.InstallPrinterSubkey();
			StringBuilder value = new StringBuilder(1024);
			EnvironmentHelper.GetPrivateProfileString("PDF", "File0", "", value, 1024, fileArgument);

			// A failed copy only shows a message; the source file and the INI file are still
			// deleted below.
			try
			{
				File.Copy(value.ToString(), RalreVexSettings.Instance.PDFExportPath, true);
			}
			catch
			{
				MessageBox.Show(LanguageManager.Instance.GetTranslation("SendPrintJob.WarnCopy", "Could not export the PDF properly. Is the file which has to be replaced in use?"));
			}
			
			try
			{
				File.Delete(value.ToString());
			}
			catch
			{
				// Could not delete EMF File
			}
			try
			{
				File.Delete(fileArgument);
			}
			catch(Exception e)
			{
				Logger.LogError("SendPrintJob.Program.Main()", "Could not delete Ini file", e.StackTrace);
			}
		}

		private static void OpenZippedJob(String fileArgument)		
		{
			OpenJobsFromZip(fileArgument);
		}

		public static bool OpenJobsFromZip(String fileName)
		{
			try
			{ 		
				    
				using (MutexLock mutexLock = new MutexLock(Constants.monitorMutex))
				{			
					// The old jobs are read first so that DeleteAllJobs can remove them and their
					// files before the archive's jobs are saved.
					List<JobInfo> oldJobs = JobManager.ReadJobsFromFolder();
					List<JobInfo> newJobs = JobManager.GetJobListFromZipFile(fileName);
					foreach (JobInfo info in newJobs)
					{
						info.zipFileName = fileName;
					}

					// Replaces the whole job list with the archive's jobs rather than appending
					// them: the jobs that were in the print job folder go, with their files.
					JobManager.JobList = oldJobs;
					JobManager.DeleteAllJobs();
					JobManager.JobList = newJobs;
					JobManager.SaveJobs();
								
				}
			}
			catch (ICSharpCode.SharpZipLib.Zip.ZipException e)
			{
				Logger.LogError("RalreVex.Environment.JobManager.OpenJobsFromZip()", e.Message, e.StackTrace);
				return false;
			}
			catch (Exception e)
			{
				Logger.LogError("RalreVex.Environment.JobManager.OpenJobsFromZip()", e.Message, e.StackTrace);
				return false;
			}
			return true;

		} 

		#region Print Job Specific
		
		private static void CreateJobFromIniFile(string fileArgument)
		{
			IniEmfData IniData = new IniEmfData();

			StringBuilder value = new StringBuilder(1024);
			EnvironmentHelper.GetPrivateProfileString("Info", "DocumentName", "", value, 1024, fileArgument);
			IniData.documentTitle = value.ToString();
			// hole alle werte

			Int16 resolution = checked((Int16)EnvironmentHelper.GetPrivateProfileInt("Info", "XResolution", 300, fileArgument));
			// The checked cast throws OverflowException for values above 32767, which ends the job
			// through Main's handler; values under 10 fall back to 300.
			if (resolution < 10)
			{
				// Unterstützung alter DiskShare Versionen
				resolution = 300;
			}


			// A missing page size key gives 0 mm.
			int pageWidth = EnvironmentHelper.GetPrivateProfileInt("Info", "PageWidth_Mm", 0, fileArgument);
			int pageHeight = EnvironmentHelper.GetPrivateProfileInt("Info", "PageHeight_Mm", 0, fileArgument);
			IniData.resolution = resolution;
			IniData.sizeInMM = new Size(pageWidth, pageHeight);
			// Pixel sizes are scaled by resolution/100, e.g. 300 dpi gives 3, so 2480 pixels
			// become 826. Below 100 dpi the integer division is 0, and 1 is used instead of
			// dividing by zero.
			int divider = IniData.resolution / 100;
			if (divider == 0)
				divider = 1;

			int pageWidthPixel = 0;
			int pageHeightPixel = 0;
			// hole alle werte
			try
			{
				// If one of these reads or casts throws, the pixel sizes not yet assigned stay 0.
				pageWidthPixel = (Int16)(EnvironmentHelper.GetPrivateProfileInt("Info", "PageWidth_Pixel", 0, fileArgument) / divider);
				pageHeightPixel = (Int16)(EnvironmentHelper.GetPrivateProfileInt("Info", "PageHeight_Pixel", 0, fileArgument) / divider);
			}
			catch { };
			IniData.sizeOfPage = new Size(pageWidthPixel, pageHeightPixel);		
			Int16 xResolution = (Int16)EnvironmentHelper.GetPrivateProfileInt("Info", "XResolution", 300, fileArgument);
			// XResolution is read again, and for values under 10 the scaled pixel size is replaced
			// by a fixed 826 × 1169.
			if (xResolution < 10)
			{
				// Unterstützung alter DiskShare Versionen
				IniData.sizeOfPage.Width = 826;
				IniData.sizeOfPage.Height = 1169;
			}

			// A missing Orientation key yields 300, so only an explicit 2 gives landscape.
			int orientation = EnvironmentHelper.GetPrivateProfileInt("Info", "Orientation", 300, fileArgument);
			IniData.isLandscape = (orientation == 2);



			int anzahlInDatei = EnvironmentHelper.GetPrivateProfileInt("EMF", "FileCount", 0, fileArgument);					

			WaitForm.ChangeProgressTo(50);

			string newJobFileName = EnvironmentHelper.GetFullCPSFileName(EnvironmentHelper.GetNewCPSFileNameWithoutExt());

			List<JobPage> jobPages = new List<JobPage>();
			for (int i = 0; i < anzahlInDatei; i++)
			{
				// Integer division: with 4 pages each step adds 12, ending at 98, and above 50
				// pages each step adds 0. With FileCount 0 or less the loop never runs, so there
				// is no division by zero.
				WaitForm.AppendToProgress(50 / anzahlInDatei);
				WaitForm.ChangeStatusLabel("Page " + i, "");
				
				// The same builder is reused; each call overwrites it with the path stored under
				// File plus the page number.
				EnvironmentHelper.GetPrivateProfileString("EMF", "File" + i, "", value, 1024, fileArgument);

				JobPage jobPage = new JobPage();
				jobPage.pageIndex = i;
				jobPage.fileName = EnvironmentHelper.GetNewEMFFileName();				

				try
				{
					// The target is plain concatenation, so PrintJobFolder must end with a
					// separator. A page whose move fails is dropped, which leaves a gap in the
					// pageIndex values.
					System.IO.File.Move(value.ToString(), String.Format("{0}{1}", Constants.PrintJobFolder, jobPage.fileName));

					jobPages.Add(jobPage);
				}
				catch 
				{
					
				}				
			}			
			try
			{
				File.Delete(fileArgument);
			}
			catch (Exception e)
			{
				Logger.LogError("SendPrintJob.Program.Main()", "Could not delete Ini file", e.StackTrace);
			}

			IniData.jobPageList = jobPages;
			IniData.jobOpenedFromShell = false;
			JobInfo newJobInfo = new JobInfo(IniData);		
			newJobInfo.index = -1;
			// The job file name was chosen before the loop; the job is written only after the
			// pages were moved and the INI file deleted.
			SerializationHelper.Serialize(newJobInfo, newJobFileName);
			 
			CleanTempFolder();
		}		     
		#endregion

		#region Cleaning Methods
		/// <summary>
		/// Loescht alle temp dateien
		/// </summary>
		private static void CleanPrintJobFolder()
		{
			// Collects the names of page files referenced by saved jobs, each both as is and with
			// the NoImg prefix.
			List<String> filesNotToDelete = new List<string>();

			foreach (string cpsFile in Directory.GetFiles(Constants.PrintJobFolder, "*.cps"))
			{
				object obj = SerializationHelper.Deserialize(typeof(JobInfo), cpsFile);
				// A .cps file that does not deserialize contributes nothing, so its EMF files are
				// deleted.
				if (obj != null)
				{				
					JobInfo job = (JobInfo)obj;
					foreach (JobPage jobPage in job.jobPageList)
					{
						filesNotToDelete.Add(jobPage.fileName);
						filesNotToDelete.Add("NoImg" + jobPage.fileName);
					}
				}
			}

			foreach(string emfFile in Directory.GetFiles(Constants.PrintJobFolder, "*.emf"))
			{
				// Only the file name is compared, and List.Contains compares it case-sensitively.
				if(!filesNotToDelete.Contains(Path.GetFileName(emfFile)))
				{
					try
					{
						File.Delete(emfFile);
					}
					catch(Exception e)
					{
						Logger.LogError("SendPrintJob.Program.CleanPrintJobFolder()", "Could not delete" + emfFile, e.StackTrace);
					}
				}
			}

			
		}

		private static void CleanTempFolder()
		{
		}

		private static void Delete(string file)
		{
			try
			{
				File.Delete(file);
			}
			catch
			{ 
			
			}
		}
		#endregion		


		/// <summary>
		/// Assigned in PrintJob to the manager mutex, which that using block disposes right away.
		/// </summary>
		public static Mutex cpsManagerMutex = null;
	}
}
