/*
 * Stand-in for the Windows DLL functions the suite declares (kernel32, wininet, user32),
 * which this host lacks. Mono reaches it through the <dllmap> lines of mono.config.
 *
 * Settings (environment variables):
 *   PELNOMEX_WINDIR   the folder GetWindowsDirectoryA names (default C:\WINDOWS)
 *   PELNOMEX_OFFLINE  "1": InternetGetConnectedState reports no connection
 *   PELNOMEX_IDLE_MS  milliseconds since the last keyboard or mouse input (default 0)
 */
#include <dirent.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define INTERNET_CONNECTION_LAN 0x02

/* Environment.TickCount under Mono counts milliseconds of the monotonic clock. */
static int32_t tick_count(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (int32_t)((int64_t)ts.tv_sec * 1000 + ts.tv_nsec / 1000000);
}

/* kernel32: nothing to trim here; the call succeeds. */
int SetProcessWorkingSetSize(void *process, int32_t minimum, int32_t maximum)
{
    (void)process; (void)minimum; (void)maximum;
    return 1;
}

/* kernel32: copies the Windows folder into buffer and returns its length, or the size needed. */
uint32_t GetWindowsDirectoryA(char *buffer, uint32_t size)
{
    const char *dir = getenv("PELNOMEX_WINDIR");
    size_t length;
    if (dir == NULL || *dir == '\0')
        dir = "C:\\WINDOWS";
    length = strlen(dir);
    if (buffer == NULL || length + 1 > size)
        return (uint32_t)length + 1;
    memcpy(buffer, dir, length + 1);
    return (uint32_t)length;
}

/* wininet: connected when a network interface other than loopback is up. */
int32_t InternetGetConnectedState(uint32_t *flags, uint32_t reserved)
{
    const char *offline = getenv("PELNOMEX_OFFLINE");
    DIR *interfaces;
    struct dirent *entry;
    int connected = 0;
    (void)reserved;
    if (flags != NULL)
        *flags = 0;
    if (offline != NULL && strcmp(offline, "1") == 0)
        return 0;
    interfaces = opendir("/sys/class/net");
    if (interfaces == NULL)
        return 0;
    while (!connected && (entry = readdir(interfaces)) != NULL) {
        char path[300], state[16] = "";
        FILE *file;
        if (entry->d_name[0] == '.' || strcmp(entry->d_name, "lo") == 0)
            continue;
        snprintf(path, sizeof path, "/sys/class/net/%s/operstate", entry->d_name);
        file = fopen(path, "r");
        if (file == NULL)
            continue;
        if (fgets(state, sizeof state, file) != NULL)
            connected = strncmp(state, "up", 2) == 0 || strncmp(state, "unknown", 7) == 0;
        fclose(file);
    }
    closedir(interfaces);
    if (connected && flags != NULL)
        *flags = INTERNET_CONNECTION_LAN;
    return connected;
}

/* user32: LASTINPUTINFO is { cbSize, dwTime }; dwTime is the tick count of the last input. */
typedef struct { uint32_t cbSize; int32_t dwTime; } LASTINPUTINFO;

int GetLastInputInfo(LASTINPUTINFO *info)
{
    const char *idle = getenv("PELNOMEX_IDLE_MS");
    if (info == NULL || info->cbSize != sizeof *info)
        return 0;
    info->dwTime = tick_count() - (idle != NULL ? atoi(idle) : 0);
    return 1;
}
