/* Stand-in for Windows' shell32.dll SHGetFileInfo (ANSI), which gives the add-in's lists the small
 * icon of each linked file and folder. Windows DLLs can't be had here: this answers the display
 * name and type name of the path, and for SHGFI_ICON a 16x16 icon drawn here (a folder or a page),
 * made through libgdiplus, whose HICON is what System.Drawing.Icon.FromHandle reads under Mono.
 * Returns 0 when the path does not exist, 1 otherwise. user32.dll's DestroyIcon, which frees that
 * icon once the caller holds its own copy, is mapped here as well. */
#include <string.h>
#include <sys/stat.h>

typedef struct {
    void *hIcon;
    int iIcon;
    int dwAttributes;
    char szDisplayName[260];
    char szTypeName[80];
} SHFILEINFOA;

extern int GdipCreateBitmapFromScan0(int width, int height, int stride, int format, void *scan0, void **bitmap);
extern int GdipCreateHICONFromBitmap(void *bitmap, void **hicon);
extern int GdipDisposeImage(void *image);

#define SHGFI_ICON 0x100
#define PIXEL_FORMAT_32BPP_ARGB 0x26200A

static void *make_icon(int folder)
{
    static unsigned int pixels[16 * 16];
    unsigned int fill = folder ? 0xFFF0C040u : 0xFFFFFFFFu, edge = folder ? 0xFFA07820u : 0xFF808080u;
    void *bitmap = 0, *hicon = 0;
    int x, y;
    for (y = 0; y < 16; y++)
        for (x = 0; x < 16; x++) {
            int inside = folder ? (y >= 3 && y <= 13 && x >= 1 && x <= 14) : (y >= 1 && y <= 14 && x >= 3 && x <= 12);
            int border = folder ? (y == 3 || y == 13 || x == 1 || x == 14) : (y == 1 || y == 14 || x == 3 || x == 12);
            pixels[y * 16 + x] = inside ? (border ? edge : fill) : 0;
        }
    if (GdipCreateBitmapFromScan0(16, 16, 16 * 4, PIXEL_FORMAT_32BPP_ARGB, pixels, &bitmap) != 0)
        return 0;
    GdipCreateHICONFromBitmap(bitmap, &hicon);
    GdipDisposeImage(bitmap);
    return hicon;
}

void *SHGetFileInfo(const char *pszPath, int dwFileAttributes, SHFILEINFOA *psfi, int cbFileInfo, int uFlags)
{
    struct stat st;
    char path[4096];
    const char *name = path, *p;
    int folder, i;
    (void)dwFileAttributes;
    if (!pszPath || !psfi || cbFileInfo < (int)sizeof(SHFILEINFOA))
        return 0;
    /* Windows paths use backslashes. */
    for (i = 0; pszPath[i] && i < (int)sizeof(path) - 1; i++)
        path[i] = pszPath[i] == '\\' ? '/' : pszPath[i];
    path[i] = 0;
    if (stat(path, &st) != 0)
        return 0;
    folder = S_ISDIR(st.st_mode);
    for (p = path; *p; p++)
        if (*p == '/' && p[1]) name = p + 1;
    memset(psfi, 0, sizeof(SHFILEINFOA));
    strncpy(psfi->szDisplayName, name, sizeof(psfi->szDisplayName) - 1);
    strncpy(psfi->szTypeName, folder ? "File Folder" : "File", sizeof(psfi->szTypeName) - 1);
    if (uFlags & SHGFI_ICON)
        psfi->hIcon = make_icon(folder);
    return (void *)1;
}

int DestroyIcon(void *hIcon)
{
    return hIcon && GdipDisposeImage(hIcon) == 0;
}
