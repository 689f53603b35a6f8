/* Stand-in for user32.dll, not Windows's code: only the four calls that Frm_Main and Frm_Setup
   make in OnLoad, so that the forms load under Mono on Linux, where there is no user32.
   Each window gets a system menu of seven items (restore, move, size, minimize, maximize,
   separator, close); RemoveMenu by position really shortens it. Built as libuser32.so beside
   the exe, where Mono looks for it first. */
#include <stddef.h>

#define MF_BYPOSITION 0x400
#define MENU_ITEMS 7
#define MAX_WINDOWS 256

struct menu { void *hwnd; int count; };
static struct menu menus[MAX_WINDOWS];

void *GetSystemMenu(void *hWnd, int bRevert)
{
    int i;
    for (i = 0; i < MAX_WINDOWS && menus[i].hwnd != NULL && menus[i].hwnd != hWnd; i++)
        ;
    if (i == MAX_WINDOWS)
        return NULL;
    if (menus[i].hwnd == NULL || bRevert) {
        menus[i].hwnd = hWnd;
        menus[i].count = MENU_ITEMS;
    }
    return bRevert ? NULL : &menus[i];
}

int GetMenuItemCount(void *hMenu)
{
    return hMenu == NULL ? -1 : ((struct menu *)hMenu)->count;
}

int RemoveMenu(void *hMenu, unsigned int uPosition, unsigned int uFlags)
{
    struct menu *menu = hMenu;
    if (menu == NULL || !(uFlags & MF_BYPOSITION) || uPosition >= (unsigned int)menu->count)
        return 0;
    menu->count--;
    return 1;
}

int DrawMenuBar(void *hWnd)
{
    return hWnd != NULL;
}
