/*
 * Stand-in for the Win32 calls that DKKeyboardStat makes on Windows: user32's GetKeyboardState
 * and keybd_event, and kernel32's GetVersionExA. Under Mono on Linux the program's
 * DKKeyboardStat.exe.config maps "user32" and "kernel32" to this library, which answers from the
 * X server (Xkb lock indicators, XInput2 raw key events, XTest) and from uname.
 */
#include <stdio.h>
#include <string.h>
#include <sys/utsname.h>
#include <X11/Xlib.h>
#include <X11/XKBlib.h>
#include <X11/keysym.h>
#include <X11/extensions/XInput2.h>
#include <X11/extensions/XTest.h>

#define KEYEVENTF_KEYUP 0x2
#define VER_PLATFORM_WIN32_NT 2
#define VK_INSERT 0x2D

/* The virtual keys the program reads and sends; the locks have an Xkb indicator of that name. */
static const struct { unsigned char vk; KeySym keysym; const char *indicator; } keys[] = {
    { 0x14, XK_Caps_Lock, "Caps Lock" },
    { 0x90, XK_Num_Lock, "Num Lock" },
    { 0x91, XK_Scroll_Lock, "Scroll Lock" },
    { VK_INSERT, XK_Insert, NULL },
};
#define KEY_COUNT (sizeof keys / sizeof keys[0])

static Display *display;
static int xinput_opcode;
static int insert_on;

typedef struct {
    int dwOSVersionInfoSize, dwMajorVersion, dwMinorVersion, dwBuildNumber, dwPlatformId;
    char szCSDVersion[128];
} OSVERSIONINFOA;

/* Opens the display once and asks for every key press the server sees, as raw events. */
static Display *open_display(void)
{
    int event, error, major = 2, minor = 0;
    unsigned char bits[XIMaskLen(XI_LASTEVENT)] = { 0 };
    XIEventMask mask = { XIAllMasterDevices, sizeof bits, bits };

    if (display || !(display = XOpenDisplay(NULL)))
        return display;
    if (XQueryExtension(display, "XInputExtension", &xinput_opcode, &event, &error)
        && XIQueryVersion(display, &major, &minor) == Success) {
        XISetMask(bits, XI_RawKeyPress);
        XISelectEvents(display, DefaultRootWindow(display), &mask, 1);
    }
    XSync(display, False);
    return display;
}

/* X keeps no Insert toggle, so each Insert press seen since the last call flips it. */
static void follow_insert_presses(void)
{
    KeyCode insert = XKeysymToKeycode(display, XK_Insert);
    XEvent ev;

    XSync(display, False);
    while (XPending(display)) {
        XNextEvent(display, &ev);
        if (ev.xcookie.type == GenericEvent && ev.xcookie.extension == xinput_opcode
            && XGetEventData(display, &ev.xcookie)) {
            if (((XIRawEvent *)ev.xcookie.data)->detail == insert)
                insert_on = !insert_on;
            XFreeEventData(display, &ev.xcookie);
        }
    }
}

/* Fills the 256-byte key table; bit 0 of a key's byte is its toggle. */
int GetKeyboardState(unsigned char *table)
{
    size_t i;
    Bool on;

    memset(table, 0, 256);
    if (!open_display())
        return 0;
    follow_insert_presses();
    table[VK_INSERT] = insert_on;
    for (i = 0; i < KEY_COUNT; i++) {
        on = False;
        if (keys[i].indicator)
            XkbGetNamedIndicator(display, XInternAtom(display, keys[i].indicator, False),
                                 NULL, &on, NULL, NULL);
        table[keys[i].vk] |= on;
    }
    return 1;
}

/* Sends the key's press, or its release with KEYEVENTF_KEYUP, to the X server. */
void keybd_event(unsigned char bVk, unsigned char bScan, int dwFlags, int dwExtraInfo)
{
    size_t i;

    if (!open_display())
        return;
    for (i = 0; i < KEY_COUNT; i++)
        if (keys[i].vk == bVk)
            XTestFakeKeyEvent(display, XKeysymToKeycode(display, keys[i].keysym),
                              !(dwFlags & KEYEVENTF_KEYUP), CurrentTime);
    XSync(display, False);
}

/* Reports the running kernel's version as the Windows NT version. */
int GetVersionExA(OSVERSIONINFOA *info)
{
    struct utsname name;

    info->dwMajorVersion = info->dwMinorVersion = info->dwBuildNumber = 0;
    if (uname(&name) == 0)
        sscanf(name.release, "%d.%d.%d", &info->dwMajorVersion, &info->dwMinorVersion,
               &info->dwBuildNumber);
    info->dwPlatformId = VER_PLATFORM_WIN32_NT;
    info->szCSDVersion[0] = '\0';
    return 1;
}
