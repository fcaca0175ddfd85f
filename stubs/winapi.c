/*
 * Stand-in for the Windows DLLs that CRLaunch declares (user32, winmm.dll, shell32.dll), for
 * running under Mono where they do not exist. It is not Windows: each export only writes one
 * line to standard error naming the call and its arguments, and answers as described below.
 * CRLaunch.exe.config maps the three DLL names to this library with Mono's dllmap.
 */
#include <stdint.h>
#include <stdio.h>

/* user32 RegisterHotKey: answers success (non-zero). */
int32_t RegisterHotKey(void *hWnd, int32_t id, int32_t fsModifier, int32_t vk)
{
    fprintf(stderr, "user32 RegisterHotKey: id=%d modifiers=%d key=%d\n", id, fsModifier, vk);
    return 1;
}

/* user32 UnregisterHotKey: answers success (non-zero). */
int32_t UnregisterHotKey(void *hWnd, int32_t id)
{
    fprintf(stderr, "user32 UnregisterHotKey: id=%d\n", id);
    return 1;
}

/* user32 DestroyIcon: there are no icon handles here; answers success (non-zero). */
int32_t DestroyIcon(void *hIcon)
{
    fprintf(stderr, "user32 DestroyIcon: %p\n", hIcon);
    return 1;
}

/* winmm.dll mciSendStringA: nothing is played; answers 0 (no error). */
int64_t mciSendStringA(const char *lpstrCommand, const char *lpstrReturnString,
                       int64_t uReturnLength, int64_t hwndCallback)
{
    fprintf(stderr, "winmm mciSendStringA: %s\n", lpstrCommand ? lpstrCommand : "");
    return 0;
}

/* shell32.dll SHGetFileInfo: no shell icon; answers 0 and leaves psfi as it is. */
void *SHGetFileInfo(const char *pszPath, int32_t dwFileAttributes, void *psfi,
                    int32_t cbFileInfo, int32_t uFlags)
{
    fprintf(stderr, "shell32 SHGetFileInfo: %s\n", pszPath ? pszPath : "");
    return 0;
}
