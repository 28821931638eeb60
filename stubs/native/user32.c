/* Stand-in for user32 (RegisterHotKey and UnregisterHotKey only), not the real window system:
   it records the keys and answers success; no WM_HOTKEY message is ever sent. */
#include <stddef.h>

#define MAXKEYS 64

static struct { int used; void *hwnd; int id, mods, vk; } keys[MAXKEYS];

int RegisterHotKey(void *hwnd, int id, int fsModifiers, int vk)
{
    int i, slot = -1;
    for (i = 0; i < MAXKEYS; i++) {
        if (keys[i].used && keys[i].hwnd == hwnd && keys[i].id == id) { slot = i; break; }
        if (!keys[i].used && slot < 0) slot = i;
    }
    if (slot < 0) return 0;
    keys[slot].used = 1;
    keys[slot].hwnd = hwnd;
    keys[slot].id = id;
    keys[slot].mods = fsModifiers;
    keys[slot].vk = vk;
    return 1;
}

int UnregisterHotKey(void *hwnd, int id)
{
    int i;
    for (i = 0; i < MAXKEYS; i++)
        if (keys[i].used && keys[i].hwnd == hwnd && keys[i].id == id) {
            keys[i].used = 0;
            return 1;
        }
    return 0;
}
