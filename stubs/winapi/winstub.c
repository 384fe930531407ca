/* Stand-in for the Win32 calls that LCARSTerminal declares (user32, kernel32, advapi32), for
 * systems other than Windows; LCARSTerminal.exe.config maps those DLLs to libwinstub.so.
 * The work area lives in this process: at first the whole X screen, then what was last set.
 * ExitWindowsEx does not end the session: it writes what was asked to the log that the setting
 * WINSTUB_LOG names, else to standard error, and reports success. */
#include <dlfcn.h>
#include <stdio.h>
#include <stdlib.h>
#include <unistd.h>

typedef struct { int left, top, right, bottom; } RECT;

static RECT workarea;
static int workarea_set;

static void screen_size(int *width, int *height)
{
    void *x11 = dlopen("libX11.so.6", RTLD_LAZY);
    *width = 1024;
    *height = 768;
    if (!x11) return;
    void *(*open_display)(const char *) = (void *(*)(const char *))dlsym(x11, "XOpenDisplay");
    int (*display_width)(void *, int) = (int (*)(void *, int))dlsym(x11, "XDisplayWidth");
    int (*display_height)(void *, int) = (int (*)(void *, int))dlsym(x11, "XDisplayHeight");
    int (*default_screen)(void *) = (int (*)(void *))dlsym(x11, "XDefaultScreen");
    int (*close_display)(void *) = (int (*)(void *))dlsym(x11, "XCloseDisplay");
    void *display = open_display ? open_display(NULL) : NULL;
    if (display) {
        *width = display_width(display, default_screen(display));
        *height = display_height(display, default_screen(display));
        close_display(display);
    }
}

short SystemParametersInfoA(short action, short param, RECT *rect, short winini)
{
    if (action == 48) { /* SPI_GETWORKAREA */
        if (!workarea_set) {
            int width, height;
            screen_size(&width, &height);
            workarea.left = workarea.top = 0;
            workarea.right = width;
            workarea.bottom = height;
            workarea_set = 1;
        }
        *rect = workarea;
        return 1;
    }
    if (action == 47) { /* SPI_SETWORKAREA */
        workarea = *rect;
        workarea_set = 1;
        return 1;
    }
    return 0;
}

void Sleep(int milliseconds) { usleep((useconds_t)milliseconds * 1000); }

void *GetCurrentProcess(void) { return (void *)(long)-1; }

int OpenProcessToken(void *process, int access, void **token)
{
    *token = (void *)(long)getpid();
    return 1;
}

int LookupPrivilegeValue(const char *host, const char *name, long long *luid)
{
    *luid = 0;
    return 1;
}

int AdjustTokenPrivileges(void *token, int disable_all, void *state, int length, void *previous, void *returned)
{
    return 1;
}

int ExitWindowsEx(int flags, int reason)
{
    const char *path = getenv("WINSTUB_LOG");
    FILE *log = path && *path ? fopen(path, "a") : NULL;
    const char *what = (flags & 2) ? "reboot" : (flags & 8) ? "power off" : (flags & 1) ? "shut down" : "log off";
    fprintf(log ? log : stderr, "ExitWindowsEx: %s%s\n", what, (flags & 4) ? " (forced)" : "");
    if (log) fclose(log);
    return 1;
}
