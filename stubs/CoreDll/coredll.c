/* Stand-in for the handheld's system library CoreDll.dll, with the two calls SAM PPC declares.
   Built by src/SAMPPC.vbproj into libCoreDll.so beside SAMPPC.exe, where Mono finds it. */
#include <stdio.h>
#include <string.h>
#include <dirent.h>

/* No speaker: the sound's name goes to standard error. */
int PlaySound(const char *szSound, void *hMod, int flags)
{
    fprintf(stderr, "PlaySound %s\n", szSound ? szSound : "");
    fflush(stderr);
    return 1;
}

/* Sets BatteryLifePercent, byte 2 of the structure, from the machine's battery, else 255 (unknown). */
int GetSystemPowerStatusEx(unsigned char *pStatus)
{
    int intPercent = 255;
    char strPath[512], strType[32];
    DIR *dir = opendir("/sys/class/power_supply");
    struct dirent *entry;
    FILE *file;

    while (dir && intPercent == 255 && (entry = readdir(dir)) != NULL) {
        snprintf(strPath, sizeof strPath, "/sys/class/power_supply/%s/type", entry->d_name);
        if ((file = fopen(strPath, "r")) == NULL) continue;
        if (fgets(strType, sizeof strType, file) == NULL) strType[0] = 0;
        fclose(file);
        if (strncmp(strType, "Battery", 7) != 0) continue;
        snprintf(strPath, sizeof strPath, "/sys/class/power_supply/%s/capacity", entry->d_name);
        if ((file = fopen(strPath, "r")) == NULL) continue;
        if (fscanf(file, "%d", &intPercent) != 1 || intPercent < 0 || intPercent > 100) intPercent = 255;
        fclose(file);
    }
    if (dir) closedir(dir);
    pStatus[2] = (unsigned char)intPercent;
    return 1;
}
