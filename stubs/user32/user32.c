/*
 * Stand-in for GetAsyncKeyState of the Windows library user32.dll, which Strike
 * declares (frm_main.vb) and polls from a background thread for its keyboard
 * shortcuts. Mono resolves "user32" to libuser32.so beside Strike.exe.
 * It reads the X11 keyboard state (XQueryKeymap) for the keys Strike polls:
 * F9-F12, Alt (Keys.Menu), the arrows, Page Up and Page Down.
 * Returns 0x8000 (the "down now" bit) while the key is down, otherwise 0;
 * also 0 for other keys and when no display can be opened.
 */
#include <X11/Xlib.h>
#include <X11/keysym.h>

static Display *dpy;
static int tried;

static int down(KeySym sym)
{
	char keys[32];
	KeyCode code = XKeysymToKeycode(dpy, sym);
	if (code == 0)
		return 0;
	XQueryKeymap(dpy, keys);
	return (keys[code / 8] >> (code % 8)) & 1;
}

int GetAsyncKeyState(int vKey)
{
	KeySym sym, sym2 = NoSymbol;

	if (!tried) {
		tried = 1;
		dpy = XOpenDisplay(NULL);
	}
	if (dpy == NULL)
		return 0;
	switch (vKey) {
	case 0x78: sym = XK_F9; break;
	case 0x79: sym = XK_F10; break;
	case 0x7A: sym = XK_F11; break;
	case 0x7B: sym = XK_F12; break;
	case 0x12: sym = XK_Alt_L; sym2 = XK_Alt_R; break; /* Keys.Menu */
	case 0x25: sym = XK_Left; break;
	case 0x26: sym = XK_Up; break;
	case 0x27: sym = XK_Right; break;
	case 0x28: sym = XK_Down; break;
	case 0x21: sym = XK_Prior; break; /* Page Up */
	case 0x22: sym = XK_Next; break; /* Page Down */
	default: return 0;
	}
	if (down(sym) || (sym2 != NoSymbol && down(sym2)))
		return 0x8000;
	return 0;
}
