/* Stands in for Windows' gdi32.dll: the memory device contexts and bitmaps of frmPlayback's CaptureScreen. */
#include <dlfcn.h>
#include <malloc.h>
#include <string.h>
#include <sys/mman.h>

/* Image.FromHbitmap under Mono clones the handle as a libgdiplus bitmap, and the code keeps handles
   in Integers: a bitmap's handle is a copy of its libgdiplus bitmap placed below 2 GB. */
#define MAX 64
#define DC_BASE 0x10000
static struct { void *bitmap; void *view; size_t size; } bmp[MAX];
static struct { int used, selected; } dc[MAX];
static int stock;

int CreateCompatibleBitmap(int hdc, int width, int height)
{
    static int (*create)(int, int, int, int, void *, void **);
    void *bitmap = NULL;
    int i;

    (void)hdc;
    if (!create) create = (int (*)(int, int, int, int, void *, void **))dlsym(dlopen("libgdiplus.so.0", RTLD_LAZY), "GdipCreateBitmapFromScan0");
    if (width <= 0 || height <= 0) width = height = 1;
    for (i = 0; i < MAX && bmp[i].bitmap; i++) ;
    if (i == MAX || !create || create(width, height, 0, 0x22009 /* 32bpp RGB */, NULL, &bitmap) != 0) return 0;
    bmp[i].size = malloc_usable_size(bitmap);
    bmp[i].view = mmap(NULL, bmp[i].size, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT, -1, 0);
    memcpy(bmp[i].view, bitmap, bmp[i].size);
    bmp[i].bitmap = bitmap;
    return (int)(long)bmp[i].view;
}

int CreateCompatibleDC(int hdc)
{
    int i;
    (void)hdc;
    if (!stock) stock = CreateCompatibleBitmap(0, 1, 1);
    for (i = 0; i < MAX && dc[i].used; i++) ;
    if (i == MAX) return 0;
    dc[i].used = 1;
    dc[i].selected = stock;
    return DC_BASE + i;
}

static int memory_dc(int hdc)
{
    return hdc >= DC_BASE && hdc < DC_BASE + MAX && dc[hdc - DC_BASE].used;
}

int SelectObject(int hdc, int object)
{
    int old;
    if (!memory_dc(hdc)) return 0;
    old = dc[hdc - DC_BASE].selected;
    dc[hdc - DC_BASE].selected = object;
    return old;
}

/* The screen can't be read here: the bitmap drawn into keeps its black. */
int BitBlt(int dest, int x, int y, int width, int height, int src, int sx, int sy, int rop)
{
    (void)x, (void)y, (void)width, (void)height, (void)src, (void)sx, (void)sy, (void)rop;
    return memory_dc(dest);
}

int DeleteDC(int hdc)
{
    if (!memory_dc(hdc)) return 0;
    dc[hdc - DC_BASE].used = 0;
    return 1;
}

int DeleteObject(int object)
{
    static int (*dispose)(void *);
    int i;

    if (!dispose) dispose = (int (*)(void *))dlsym(dlopen("libgdiplus.so.0", RTLD_LAZY), "GdipDisposeImage");
    for (i = 0; i < MAX; i++)
        if (bmp[i].bitmap && (int)(long)bmp[i].view == object && object != stock) {
            dispose(bmp[i].bitmap);
            munmap(bmp[i].view, bmp[i].size);
            bmp[i].bitmap = NULL;
            return 1;
        }
    return 0;
}
