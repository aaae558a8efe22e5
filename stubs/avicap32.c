/*
 * Stand-in for the Windows video capture library avicap32.dll and the user32 calls that Form1
 * (src/Form1.vb) declares. There is no capture device here: the devices are the names listed in
 * the environment variable AVICAP_DEVICES, separated by ';' (one default device when it is unset).
 * A capture window is only a handle. Mono loads this library through the dllmap in
 * stubs/avicap32.config, which App.vbproj makes B's App.exe.config.
 * A device name fills the caller's buffer padded with spaces, without a NUL inside cbName: Mono
 * hands the whole buffer back to the String that Form1 passed and trims only the spaces.
 */
#include <stdlib.h>
#include <string.h>

#define WM_CAP 0x400
#define WM_CAP_DRIVER_CONNECT (WM_CAP + 10)
#define WM_CAP_DRIVER_DISCONNECT (WM_CAP + 11)
#define WM_CAP_EDIT_COPY (WM_CAP + 30)

static int next_window = 0x1000;
static int connected_window = 0;

/* Copies the name of device number `index` into `name`; 0 when there is no such device. */
static int device_name(int index, char *name, int size)
{
    const char *list = getenv("AVICAP_DEVICES");
    if (list == NULL)
        list = "Stand-in Capture Device";
    for (int i = 0; i < index; i++) {
        list = strchr(list, ';');
        if (list == NULL)
            return 0;
        list++;
    }
    size_t length = strcspn(list, ";");
    if (length == 0 || size <= 0)
        return 0;
    if (length >= (size_t)size)
        length = size - 1;
    memcpy(name, list, length);
    name[length] = '\0';
    return 1;
}

int capGetDriverDescriptionA(short wDriver, char *lpszName, int cbName, char *lpszVer, int cbVer)
{
    if (!device_name(wDriver, lpszName, cbName))
        return 0;
    size_t length = strlen(lpszName);
    memset(lpszName + length, ' ', cbName - length);
    strncpy(lpszVer, "1.0", cbVer);
    return 1;
}

int capCreateCaptureWindowA(const char *lpszWindowName, int dwStyle, int x, int y, int nWidth,
                            short nHeight, int hWndParent, int nID)
{
    return next_window++;
}

/* Answers the WM_CAP_* messages. No frame can be copied: there is no camera. */
int SendMessageA(int hwnd, int wMsg, int wParam, void *lParam)
{
    char name[100];
    switch (wMsg) {
    case WM_CAP_DRIVER_CONNECT:
        if (!device_name(wParam, name, sizeof name))
            return 0;
        connected_window = hwnd;
        return 1;
    case WM_CAP_DRIVER_DISCONNECT:
        if (connected_window != hwnd)
            return 0;
        connected_window = 0;
        return 1;
    case WM_CAP_EDIT_COPY:
        return 0;
    default:
        return connected_window == hwnd;
    }
}

int SetWindowPos(int hwnd, int hWndInsertAfter, int x, int y, int cx, int cy, int wFlags)
{
    return 1;
}

int DestroyWindow(int hwnd)
{
    if (connected_window == hwnd)
        connected_window = 0;
    return 1;
}
