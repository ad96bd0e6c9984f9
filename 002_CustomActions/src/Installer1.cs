/*
 * Runs as an installer component that installs and removes a native printer driver. Install reads
 * the UI level and target folder from the setup context, writes the same settings into two INI
 * files under the 64-bit spooler driver folder and its "3" subfolder, makes sure the print spooler
 * service is running, and then calls a native install entry point. Uninstall reads the UI level,
 * ensures the spooler is running, and calls a native removal entry point. Both paths share the
 * spooler controller and the SILENT flag, and both turn a nonzero native result into an
 * InstallException.
 */
using System;
using System.Collections;
using System.Configuration.Install;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using System.ServiceProcess;
using System.IO;

namespace CustomActions
{
	/// <summary>
	/// RunInstaller(true) lets installer tools such as InstallUtil or an MSI custom action find and
	/// run this class.
	/// </summary>
	[RunInstaller(true)]
	public class Installer1 : Installer
	{
        #region private member variables

        /// <summary>
        /// IntPtr.Zero is passed as the handle at every call site, so these native entry points
        /// receive no installer session handle.
        /// </summary>
        [DllImport("Mydll_NT.dll", CharSet = CharSet.Unicode)]
        private static extern int PrinterInstallMSI_TIFFNT(IntPtr hInstall);

        [DllImport("BuMRmvNT.dll", CharSet = CharSet.Unicode)]
        private static extern int StartUninstallMSI_TIFFNT(IntPtr hInstall);

        /// <summary>
        /// Creates the file, section or key as needed and overwrites any existing value; every call
        /// below ignores the result.
        /// </summary>
        [DllImport("kernel32")]
        private static extern long WritePrivateProfileString(string section, string key, string val, string fileName);
        
        /// <summary>
        /// Reset on each Install and Uninstall: a uilevel of 2 sets it true, and any other value
        /// sets it false.
        /// </summary>
        private bool SILENT = true;
        /// <summary>
        /// Controls the Windows print spooler service and is shared by the install and uninstall
        /// paths through StartSpooler.
        /// </summary>
        private readonly ServiceController _service = new ServiceController("Spooler");

		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

        #endregion

        #region public member functions

		public Installer1()
		{
			// This call is required by the Designer.
			InitializeComponent();
		}

        protected override void OnBeforeInstall(IDictionary savedState)
        {
            base.OnBeforeInstall(savedState);
        }

        public override void Install(IDictionary stateSaver)
        {
            base.Install(stateSaver);

            // Convert.ToInt32 returns 0 for a null string, so a missing uilevel counts as not
            // silent, while a non-numeric value throws FormatException.
            int nNoUI = Convert.ToInt32(Context.Parameters["uilevel"]);

            if (nNoUI == 2)
                SILENT = true;
            else
                SILENT = false;

            // Path.Combine throws ArgumentNullException later if the targetdirectory parameter is
            // absent.
            string szFullName = Context.Parameters["targetdirectory"];
            // With WinDir set to C:\Windows, the two INI paths become
            // C:\Windows\System32\spool\drivers\x64\BuMIniNT.ini and
            // C:\Windows\System32\spool\drivers\x64\3\BuMIniNT.ini.
            string szWinDir = System.Environment.ExpandEnvironmentVariables("%WinDir%");

            string szWin64Path =
                Path.Combine(szWinDir, "System32", "spool", "drivers", "x64");

            string szIniFilePath = Path.Combine(szWin64Path, "BuMIniNT.ini");
            string szWin3XPath = Path.Combine(szWin64Path, "3", "BuMIniNT.ini");

            string szResourceDLLFullPath =
                Path.Combine(szWin64Path, "3", "BuMResNT.dll");
            string szTiffDllFullPath =
                Path.Combine(szWin64Path, "3", "TIFF32.DLL");
            string szJpegDllFullPath =
                Path.Combine(szWin64Path, "3", "JPEG32.DLL");

            // Each key is written to both INI files so they hold identical values, and INIFileName
            // in both files points at the copy in the 3 folder.
            WritePrivateProfileString("Default Settings", "ResourceDLLName", szResourceDLLFullPath, szIniFilePath);
            WritePrivateProfileString("Default Settings", "ResourceDLLName", szResourceDLLFullPath, szWin3XPath);
            WritePrivateProfileString("Default Settings", "TIFFDLLName", szTiffDllFullPath, szIniFilePath);
            WritePrivateProfileString("Default Settings", "TIFFDLLName", szTiffDllFullPath, szWin3XPath);
            WritePrivateProfileString("Default Settings", "JPEGDLLName", szJpegDllFullPath, szIniFilePath);
            WritePrivateProfileString("Default Settings", "JPEGDLLName", szJpegDllFullPath, szWin3XPath);
            WritePrivateProfileString("Default Settings", "INIFileName", szWin3XPath, szIniFilePath);
            WritePrivateProfileString("Default Settings", "INIFileName", szWin3XPath, szWin3XPath);
            WritePrivateProfileString("OCR Settings", "Enabled", "Yes", szIniFilePath);
            WritePrivateProfileString("OCR Settings", "Enabled", "Yes", szWin3XPath);
            WritePrivateProfileString("OCR Settings", "BiOCR.Dll", Path.Combine(szFullName, "BiOCR.dll"), szIniFilePath);
            WritePrivateProfileString("OCR Settings", "BiOCR.Dll", Path.Combine(szFullName, "BiOCR.dll"), szWin3XPath);
            WritePrivateProfileString("OCR Settings", "BiOCRx.Dll", Path.Combine(szFullName, "BiOCRx.dll"), szIniFilePath);
            WritePrivateProfileString("OCR Settings", "BiOCRx.Dll", Path.Combine(szFullName, "BiOCRx.dll"), szWin3XPath);
            WritePrivateProfileString("Default Settings", "ApplicationPath", Path.Combine(szFullName, "SELNORA Printer.exe"), szIniFilePath);
            WritePrivateProfileString("Default Settings", "ApplicationPath", Path.Combine(szFullName, "SELNORA Printer.exe"), szWin3XPath);

            // StartSpooler swallows its own failures, so the native call below still runs even if
            // the spooler could not be started.
            StartSpooler();

            // A nonzero native result becomes an InstallException, which the installer framework
            // treats as a failed install.
            int ret = PrinterInstallMSI_TIFFNT(IntPtr.Zero);
            if (ret != 0)
                throw new InstallException("Error during printer driver installation, error code " + ret.ToString());
        }

        public override void Uninstall(IDictionary savedState)
        {
            base.Uninstall(savedState);

            int nNoUI = Convert.ToInt32(Context.Parameters["uilevel"]);

            if (nNoUI == 2)
                SILENT = true;
            else
                SILENT = false;

            StartSpooler();

            // As in Install, any nonzero result is raised as an InstallException.
            int ret = StartUninstallMSI_TIFFNT(IntPtr.Zero);
            if (ret != 0)
                throw new InstallException("Error during uninstallation, error code " + ret.ToString());
        }

        /// <summary>
        /// Start is attempted only when the status is not Running, and any exception, including a
        /// wait timeout, is caught and dropped.
        /// </summary>
        public void StartSpooler()
        {
            // disregard possible problem with restarting the spooler
            try
            {
                // Check current state - is the service already started
                if (_service.Status != ServiceControllerStatus.Running)
                {
                    // Start the service if the current status is stopped.
                    _service.Start();
                    // The TimeSpan arguments are days, hours, minutes and seconds, so the wait
                    // lasts at most one minute.
                    _service.WaitForStatus(ServiceControllerStatus.Running,
                        new TimeSpan(0, 0, 1, 0));
                }
            }
            catch
            {
            }
        }

        #endregion

        #region Clean up any resources being used

		/// <summary>
		/// Designer components are released only when disposing is true, while the base cleanup
		/// always runs.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
        
        #endregion

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
		}
		#endregion
    }
}
