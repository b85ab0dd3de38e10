/*
 * Stand-in for DestroyIcon (User32.dll), built as libUser32.so so that Mono finds it for
 * DllImport("User32.dll"). The icon handles that the shell stand-in hands out are libgdiplus
 * images, so destroying one disposes that image.
 */
#include <dlfcn.h>
#include <stddef.h>

typedef int (*DisposeImage)(void *);

int DestroyIcon(void *icon)
{
    void *gdiplus = dlopen("libgdiplus.so.0", RTLD_LAZY | RTLD_GLOBAL);
    if (!gdiplus) gdiplus = dlopen("libgdiplus.so", RTLD_LAZY | RTLD_GLOBAL);
    DisposeImage dispose = gdiplus ? (DisposeImage)dlsym(gdiplus, "GdipDisposeImage") : NULL;
    return icon && dispose && dispose(icon) == 0;
}
