/* Stand-in for user32.dll: the entry points the parts declare, nothing more. */
#include <ctype.h>

/* RegisterWindowMessageA (001): the same number for the same name (case-insensitive, as on Windows),
   in the registered-message range 0xC000-0xFFFF; computed from the name, so every process that loads
   this library (the program and the printer driver stand-in of stubs/printer) gets the same number. */
unsigned int RegisterWindowMessageA(const char *name)
{
	unsigned int h = 2166136261u;
	if (!name || !*name)
		return 0;
	for (; *name; name++)
		h = (h ^ (unsigned char)tolower((unsigned char)*name)) * 16777619u;
	return 0xC000 | (h & 0x3FFF);
}

/* GetDC / ReleaseDC (005/008 frmChild.SaveToFile): a device context of a window. No drawing goes
   through it here; the stand-in of gdi32 ignores the DC its bitmap calls get, so the handle is a token
   for the window (never 0, the failure value). */
int GetDC(int hWnd)
{
	return (hWnd & 0x3FFF) | 0x8000;
}

int ReleaseDC(int hWnd, int hDC)
{
	(void)hWnd;
	return hDC != 0;
}

/* GetSystemMenu / AppendMenu (002, 007 constructors): X11 has no window system menu, so nothing shows
   the appended items; the menu handle is a token for the window (0 when bRevert asks to restore the
   default menu, as on Windows), and appending succeeds. The About item (command 666) is reached by
   posting WM_SYSCOMMAND with wParam 666 to the window, as the menu would. */
int GetSystemMenu(int hWnd, int bRevert)
{
	return bRevert ? 0 : (hWnd & 0x3FFF) | 0x4000;
}

int AppendMenu(int hMenu, int uFlags, int uIDNewItem, const char *lpNewItem)
{
	(void)uFlags; (void)uIDNewItem; (void)lpNewItem;
	return hMenu != 0;
}
