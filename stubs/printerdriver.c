/* Plain stand-in for the printer driver's native installer (Mydll_NT.dll) and remover
 * (BuMRmvNT.dll), which can't be had here. It only checks for, or removes, the two
 * BuMIniNT.ini files that the custom action writes under the folder in WinDir. */
#include <stdio.h>
#include <stdlib.h>
#include <unistd.h>

static void ini_paths(char *first, char *second, size_t size)
{
    const char *windir = getenv("WinDir");
    snprintf(first, size, "%s/System32/spool/drivers/x64/BuMIniNT.ini", windir ? windir : "");
    snprintf(second, size, "%s/System32/spool/drivers/x64/3/BuMIniNT.ini", windir ? windir : "");
}

int PrinterInstallMSI_TIFFNT(void *hInstall)
{
    char first[4096], second[4096];
    ini_paths(first, second, sizeof first);
    return access(first, F_OK) == 0 && access(second, F_OK) == 0 ? 0 : 2;
}

int StartUninstallMSI_TIFFNT(void *hInstall)
{
    char first[4096], second[4096];
    ini_paths(first, second, sizeof first);
    int removed = (unlink(first) == 0) + (unlink(second) == 0);
    return removed ? 0 : 2;
}
