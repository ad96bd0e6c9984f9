/*
 * Each test gets a fresh temporary folder as WinDir, holding the x64 spool driver tree and its "3"
 * subfolder, so Installer1 resolves its driver paths there, and Dispose removes that folder
 * afterwards. Setup gives every test the same target directory and UI level. The tests check the
 * settings written by install, their removal by uninstall, and the error code at the end of the
 * message when the folder or the installation is missing.
 */
using System;
using System.Collections;
using System.Configuration.Install;
using System.IO;
using System.Linq;
using CustomActions;
using Xunit;

// Runs Installer1 as the setup does, against the driver stand-ins that stubs/run builds, in a
// Windows folder of each test's own (the variable WinDir).
public class Installer1Tests : IDisposable
{
    readonly string winDir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
    readonly string driverDir;

    public Installer1Tests()
    {
        // CreateDirectory on the "3" subfolder also creates every parent folder up to winDir.
        driverDir = Path.Combine(winDir, "System32", "spool", "drivers", "x64");
        Directory.CreateDirectory(Path.Combine(driverDir, "3"));
        // WinDir is process-wide, which works because xUnit runs the tests of one class one at a
        // time.
        Environment.SetEnvironmentVariable("WinDir", winDir);
    }

    /// <summary>
    /// The recursive delete also removes any files the installer left behind.
    /// </summary>
    public void Dispose() => Directory.Delete(winDir, true);

    static Installer1 Setup()
    {
        var installer = new Installer1 { Context = new InstallContext() };
        // The expected ApplicationPath and OCR DLL lines join this value and a file name with '/'.
        installer.Context.Parameters["targetdirectory"] = "/opt/selnora";
        installer.Context.Parameters["uilevel"] = "2";
        return installer;
    }

    [Fact]
    public void InstallWritesEveryKeyIntoBothSettingsFiles()
    {
        Setup().Install(new Hashtable());

        string ini3 = Path.Combine(driverDir, "3", "BuMIniNT.ini");
        foreach (string ini in new[] { Path.Combine(driverDir, "BuMIniNT.ini"), ini3 })
        {
            var lines = File.ReadAllLines(ini).Select(l => l.TrimEnd('\r')).ToList();
            Assert.Equal(new[]
            {
                "[Default Settings]",
                "ResourceDLLName=" + Path.Combine(driverDir, "3", "BuMResNT.dll"),
                "TIFFDLLName=" + Path.Combine(driverDir, "3", "TIFF32.DLL"),
                "JPEGDLLName=" + Path.Combine(driverDir, "3", "JPEG32.DLL"),
                "INIFileName=" + ini3,
                "ApplicationPath=/opt/selnora/SELNORA Printer.exe",
                "[OCR Settings]",
                "Enabled=Yes",
                "BiOCR.Dll=/opt/selnora/BiOCR.dll",
                "BiOCRx.Dll=/opt/selnora/BiOCRx.dll",
            }, lines);
        }
    }

    [Fact]
    public void InstallFailsWithTheInstallersCodeWhereTheDriverFolderIsMissing()
    {
        // Only the "3" subfolder is removed, and the x64 folder stays.
        Directory.Delete(Path.Combine(driverDir, "3"));

        var e = Assert.Throws<InstallException>(() => Setup().Install(new Hashtable()));
        Assert.EndsWith("error code 2", e.Message);
    }

    [Fact]
    public void UninstallAfterInstallRemovesTheSettingsFiles()
    {
        Setup().Install(new Hashtable());
        Setup().Uninstall(new Hashtable());

        // AllDirectories also searches the "3" subfolder, so both settings files must be gone.
        Assert.Empty(Directory.GetFiles(driverDir, "*.ini", SearchOption.AllDirectories));
    }

    [Fact]
    public void UninstallFailsWithTheRemoversCodeWhereNothingIsInstalled()
    {
        // This folder is fresh, so there is no settings file to remove.
        var e = Assert.Throws<InstallException>(() => Setup().Uninstall(new Hashtable()));
        Assert.EndsWith("error code 2", e.Message);
    }
}
