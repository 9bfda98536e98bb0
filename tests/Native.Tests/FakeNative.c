/* The tests' fake of the native program behind 015 and 017 (built as libNative015.so and libNative017.so):
   only the natives that the tested managed functions call. A combo's entries carry the data
   hwnd * 100 + index; a string array keeps its items here and its size at +8, as MFC's does. */
#include <string.h>

int SendMessageA(void *hWnd, unsigned msg, unsigned wParam, int lParam)
{
    if (msg == 336) /* CB_GETITEMDATA */
        return wParam == (unsigned)-1 ? -1 : (int)(long)hWnd * 100 + (int)wParam;
    return 0;
}

unsigned char *_mbsinc(unsigned char *p) { return p + 1; }
unsigned char *_mbschr(unsigned char *p, unsigned c) { return (unsigned char *)strchr((char *)p, (int)c); }

static char items[32][64];
const char *Item(int i) { return items[i]; }
void irk(char *arr, int nNewSize, int nGrowBy) { *(int *)(arr + 8) = nNewSize; }
void irc(char *arr, int i, const char *s)
{
    strncpy(items[i], s, 63);
    if (i >= *(int *)(arr + 8)) *(int *)(arr + 8) = i + 1;
}

/* Dialog data exchange: the control ID last exchanged with each member's address. */
static void *ddxMember[64];
static int ddxId[64], ddxCount;
static void Ddx(void *p, int id) { if (ddxCount < 64) { ddxMember[ddxCount] = p; ddxId[ddxCount++] = id; } }
void DDX_Control(void *pDX, int nIDC, void *rControl) { Ddx(rControl, nIDC); }
void DDX_Check(void *pDX, int nIDC, int *value) { Ddx(value, nIDC); }
int DdxId(void *p)
{
    for (int i = ddxCount - 1; i >= 0; i--)
        if (ddxMember[i] == p) return ddxId[i];
    return -1;
}
