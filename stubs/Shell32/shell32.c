/*
 * Stand-in for shell32.dll's SHGetFileInfo (stubs/Shell32), for Mono on Linux where the Windows
 * library does not exist. Part 007's TableListDialog asks it for the icon of each table file and
 * lists the files it gets an icon for. This gives every existing file one plain 16x16 icon,
 * made as a GDI+ bitmap by libgdiplus (which is what Mono's Icon.FromHandle takes as a handle).
 */
#include <dlfcn.h>
#include <stdint.h>
#include <string.h>
#include <sys/stat.h>

typedef struct {
    void *hIcon;
    void *iIcon;
    int32_t dwAttributes;
    char szDisplayName[260];
    char szTypeName[80];
} SHFILEINFO;

typedef int (*CreateBitmapFromScan0)(int, int, int, int, void *, void **);

#define SHGFI_ICON 0x100
#define PIXELFORMAT_32BPP_ARGB 0x26200A

static void *plain_icon(void)
{
    static CreateBitmapFromScan0 create;
    static uint32_t pixels[16 * 16];
    void *bitmap = NULL;
    if (!create) {
        void *lib = dlopen("libgdiplus.so.0", RTLD_LAZY);
        if (!lib)
            lib = dlopen("libgdiplus.so", RTLD_LAZY);
        if (!lib)
            return NULL;
        create = (CreateBitmapFromScan0)dlsym(lib, "GdipCreateBitmapFromScan0");
        if (!create)
            return NULL;
        for (int y = 0; y < 16; y++)
            for (int x = 0; x < 16; x++)
                pixels[y * 16 + x] = (x == 0 || y == 0 || x == 15 || y == 15) ? 0xFF808080u : 0xFFF0F0F0u;
    }
    if (create(16, 16, 16 * 4, PIXELFORMAT_32BPP_ARGB, pixels, &bitmap) != 0)
        return NULL;
    return bitmap;
}

void *SHGetFileInfo(const char *path, int attributes, SHFILEINFO *info, int size, int flags)
{
    struct stat st;
    char unixpath[4096];
    (void)attributes;
    if (!path || !info || size < (int)sizeof(SHFILEINFO) || strlen(path) >= sizeof(unixpath))
        return NULL;
    /* Paths may come with Windows separators (the caller joins "\Table\"). */
    strcpy(unixpath, path);
    for (char *p = unixpath; *p; p++)
        if (*p == '\\')
            *p = '/';
    if (stat(unixpath, &st) != 0)
        return NULL;
    memset(info, 0, sizeof(SHFILEINFO));
    const char *name = strrchr(unixpath, '/');
    strncpy(info->szDisplayName, name ? name + 1 : unixpath, sizeof(info->szDisplayName) - 1);
    strncpy(info->szTypeName, "File", sizeof(info->szTypeName) - 1);
    if (flags & SHGFI_ICON) {
        info->hIcon = plain_icon();
        return info->hIcon;
    }
    return (void *)1;
}

void *SHGetFileInfoA(const char *path, int attributes, SHFILEINFO *info, int size, int flags)
{
    return SHGetFileInfo(path, attributes, info, size, flags);
}
