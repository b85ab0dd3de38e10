/*
 * Stand-in for the Windows shell's SHGetFileInfo (Shell32.dll), built as libShell32.so so that
 * Mono finds it for DllImport("Shell32.dll"). Every path gets the same blank 16x16 icon: a GDI+
 * icon handle made by libgdiplus, which is what Icon.FromHandle takes under Mono.
 */
#include <dlfcn.h>
#include <stdint.h>
#include <stddef.h>

typedef struct {
    void *hIcon;
    int32_t iIcon;
    uint32_t dwAttributes;
} SHFILEINFO_HEAD;

typedef int (*CreateBitmapFromScan0)(int, int, int, int, void *, void **);
typedef int (*CreateHICONFromBitmap)(void *, void **);
typedef int (*DisposeImage)(void *);

#define PixelFormat32bppARGB 0x26200A

void *SHGetFileInfo(const char *path, uint32_t attributes, SHFILEINFO_HEAD *info, int32_t size, uint32_t flags)
{
    void *gdiplus = dlopen("libgdiplus.so.0", RTLD_LAZY | RTLD_GLOBAL);
    if (!gdiplus) gdiplus = dlopen("libgdiplus.so", RTLD_LAZY | RTLD_GLOBAL);
    if (!gdiplus || !info) return NULL;
    CreateBitmapFromScan0 create = (CreateBitmapFromScan0)dlsym(gdiplus, "GdipCreateBitmapFromScan0");
    CreateHICONFromBitmap to_icon = (CreateHICONFromBitmap)dlsym(gdiplus, "GdipCreateHICONFromBitmap");
    DisposeImage dispose = (DisposeImage)dlsym(gdiplus, "GdipDisposeImage");
    void *bitmap = NULL, *icon = NULL;
    if (!create || !to_icon || create(16, 16, 0, PixelFormat32bppARGB, NULL, &bitmap) != 0) return NULL;
    to_icon(bitmap, &icon);
    if (dispose) dispose(bitmap);
    info->hIcon = icon;
    info->iIcon = 0;
    return (void *)1;
}
