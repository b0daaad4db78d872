/*
 * Stand-in for the Windows API functions the VB program and the installer's setup box import
 * (user32, kernel32, gdi32, winmm), mapped with <dllmap> in VelvaVan.exe.config and
 * InstallAssembly.dll.config; built with gcc by Win32StandIn.targets.
 *
 * Skype's window-message transport: RegisterWindowMessage and SendMessage carry the discover /
 * attach exchange and the WM_COPYDATA texts between the program's window and the Skype stand-in,
 * which listens on 127.0.0.1:$VELVAVAN_SKYPE_PORT (default 27272) and talks in text lines
 * ("\", CR and LF escaped as \\, \r, \n). "#DISCOVER hwnd" goes out on the broadcast; an answer
 * "#ATTACH n" comes back as the attach message, and every other line as WM_COPYDATA.
 * Replies reach WndProc as posted messages: an X11 ClientMessage with the atom
 * _SWF_PostMessageAtom (l[0..3] = hwnd, msg, wParam, lParam), which Mono's X11 driver turns into
 * a posted window message. The attach answers that come while the discover broadcast waits are
 * delivered at once on the broadcasting thread through Mono's XplatUI.SendMessage, as the real
 * client answered during the broadcast. ClientMessage data is 32 bits wide, so the COPYDATASTRUCTs
 * handed over live in memory below 4 GB.
 */
#define _GNU_SOURCE
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <arpa/inet.h>
#include <dlfcn.h>
#include <errno.h>
#include <netinet/in.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/mman.h>
#include <sys/socket.h>
#include <time.h>
#include <unistd.h>

#define HWND_BROADCAST 0xFFFF
#define WM_COPYDATA 0x4A
#define SKYPE_HWND 0x5C7E
#define ATTACH_SUCCESS 0
#define ATTACH_PENDING 1
#define LOW_MEMORY_SIZE (16 * 1024 * 1024)

typedef struct { void *dwData; int cbData; void *lpData; } COPYDATASTRUCT;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t attach_arrived = PTHREAD_COND_INITIALIZER;
static char *message_names[256];
static int message_count;
static int discover_message, attach_message;
static int skype_socket = -1;
static long program_window;
static int broadcasting, attach_answers[8], attach_count;
static char *low_memory;
static size_t low_memory_used;

static int register_message(const char *name)
{
    int id;
    pthread_mutex_lock(&lock);
    for (id = 0; id < message_count && strcmp(message_names[id], name) != 0; id++)
        ;
    if (id == message_count && message_count < 256)
        message_names[message_count++] = strdup(name);
    id += 0xC000;
    if (strcmp(name, "skypeControlAPIDiscover") == 0)
        discover_message = id;
    if (strcmp(name, "skypeControlAPIAttach") == 0)
        attach_message = id;
    pthread_mutex_unlock(&lock);
    return id;
}

int RegisterWindowMessageW(const unsigned short *name);

int RegisterWindowMessageA(const char *name) { return register_message(name ? name : ""); }

/* Mono marshals a Declare Auto string as UTF-16 here: a second byte of zero tells it apart. */
int RegisterWindowMessage(const char *name)
{
    if (name && name[0] && !name[1])
        return RegisterWindowMessageW((const unsigned short *)name);
    return register_message(name ? name : "");
}

int RegisterWindowMessageW(const unsigned short *name)
{
    char ascii[256];
    int i;
    for (i = 0; name && name[i] && i < 255; i++)
        ascii[i] = (char)name[i];
    ascii[i] = 0;
    return register_message(ascii);
}

/* Memory below 4 GB for the COPYDATASTRUCTs, used round; a reply is long handled before its
 * place comes round again. */
static void *allocate_low(size_t size)
{
    size = (size + 15) & ~(size_t)15;
    if (!low_memory) {
        low_memory = mmap(NULL, LOW_MEMORY_SIZE, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT, -1, 0);
        if (low_memory == MAP_FAILED) {
            low_memory = NULL;
            return NULL;
        }
    }
    if (size > LOW_MEMORY_SIZE)
        return NULL;
    if (low_memory_used + size > LOW_MEMORY_SIZE)
        low_memory_used = 0;
    low_memory_used += size;
    return low_memory + low_memory_used - size;
}

static void post_message(Display *display, Atom post_atom, long hwnd, long message, long wparam, long lparam)
{
    XEvent event;
    memset(&event, 0, sizeof event);
    event.xclient.type = ClientMessage;
    event.xclient.window = (Window)hwnd;
    event.xclient.message_type = post_atom;
    event.xclient.format = 32;
    event.xclient.data.l[0] = hwnd;
    event.xclient.data.l[1] = message;
    event.xclient.data.l[2] = wparam;
    event.xclient.data.l[3] = lparam;
    XSendEvent(display, (Window)hwnd, False, NoEventMask, &event);
    XFlush(display);
}

typedef void *(*image_loaded_t)(const char *);
typedef void *(*class_from_name_t)(void *, const char *, const char *);
typedef void *(*method_from_name_t)(void *, const char *, int);
typedef void *(*runtime_invoke_t)(void *, void *, void **, void **);

/* Calls System.Windows.Forms.XplatUI.SendMessage(hwnd, msg, wParam, lParam) on this thread. */
static void send_message_now(long hwnd, int message, long wparam, long lparam)
{
    static void *send_message;
    static runtime_invoke_t invoke;
    void *exception = NULL;
    void *args[4] = { &hwnd, &message, &wparam, &lparam };
    if (!send_message) {
        image_loaded_t image_loaded = (image_loaded_t)dlsym(RTLD_DEFAULT, "mono_image_loaded");
        class_from_name_t class_from_name = (class_from_name_t)dlsym(RTLD_DEFAULT, "mono_class_from_name");
        method_from_name_t method_from_name = (method_from_name_t)dlsym(RTLD_DEFAULT, "mono_class_get_method_from_name");
        void *image, *xplatui;
        invoke = (runtime_invoke_t)dlsym(RTLD_DEFAULT, "mono_runtime_invoke");
        if (!image_loaded || !class_from_name || !method_from_name || !invoke)
            return;
        image = image_loaded("System.Windows.Forms");
        xplatui = image ? class_from_name(image, "System.Windows.Forms", "XplatUI") : NULL;
        send_message = xplatui ? method_from_name(xplatui, "SendMessage", 4) : NULL;
        if (!send_message)
            return;
    }
    invoke(send_message, NULL, args, &exception);
}

static void unescape(char *text)
{
    char *out = text;
    for (; *text; text++) {
        if (*text == '\\' && text[1]) {
            text++;
            *out++ = *text == 'n' ? '\n' : *text == 'r' ? '\r' : *text;
        } else {
            *out++ = *text;
        }
    }
    *out = 0;
}

static void handle_line(Display *display, Atom post_atom, char *line)
{
    if (strncmp(line, "#ATTACH ", 8) == 0) {
        int answer = atoi(line + 8), handed = 0;
        pthread_mutex_lock(&lock);
        if (broadcasting && attach_count < 8) {
            attach_answers[attach_count++] = answer;
            handed = 1;
            pthread_cond_broadcast(&attach_arrived);
        }
        pthread_mutex_unlock(&lock);
        if (!handed)
            post_message(display, post_atom, program_window, attach_message, answer == ATTACH_SUCCESS ? SKYPE_HWND : 0, answer);
        return;
    }
    unescape(line);
    size_t length = strlen(line);
    COPYDATASTRUCT *data = allocate_low(sizeof *data + length + 1);
    if (!data)
        return;
    memcpy(data + 1, line, length + 1);
    data->dwData = NULL;
    data->cbData = (int)length + 1;
    data->lpData = data + 1;
    post_message(display, post_atom, program_window, WM_COPYDATA, SKYPE_HWND, (long)data);
}

static void *read_skype(void *argument)
{
    int socket_fd = (int)(long)argument;
    Display *display = XOpenDisplay(NULL);
    char buffer[65536];
    size_t used = 0;
    ssize_t count;
    if (!display)
        return NULL;
    Atom post_atom = XInternAtom(display, "_SWF_PostMessageAtom", False);
    while ((count = read(socket_fd, buffer + used, sizeof buffer - 1 - used)) > 0) {
        char *end;
        used += (size_t)count;
        while ((end = memchr(buffer, '\n', used)) != NULL) {
            size_t length = (size_t)(end - buffer);
            *end = 0;
            if (length && buffer[length - 1] == '\r')
                buffer[length - 1] = 0;
            handle_line(display, post_atom, buffer);
            used -= length + 1;
            memmove(buffer, end + 1, used);
        }
        if (used == sizeof buffer - 1)
            used = 0;
    }
    pthread_mutex_lock(&lock);
    if (skype_socket == socket_fd)
        skype_socket = -1;
    pthread_mutex_unlock(&lock);
    close(socket_fd);
    XCloseDisplay(display);
    return NULL;
}

static int connect_skype(void)
{
    pthread_mutex_lock(&lock);
    if (skype_socket < 0) {
        const char *port = getenv("VELVAVAN_SKYPE_PORT");
        struct sockaddr_in address;
        int socket_fd = socket(AF_INET, SOCK_STREAM, 0);
        memset(&address, 0, sizeof address);
        address.sin_family = AF_INET;
        address.sin_port = htons((unsigned short)(port ? atoi(port) : 27272));
        address.sin_addr.s_addr = htonl(INADDR_LOOPBACK);
        if (socket_fd >= 0 && connect(socket_fd, (struct sockaddr *)&address, sizeof address) == 0) {
            pthread_t reader;
            skype_socket = socket_fd;
            pthread_create(&reader, NULL, read_skype, (void *)(long)socket_fd);
            pthread_detach(reader);
        } else if (socket_fd >= 0) {
            close(socket_fd);
        }
    }
    int connected = skype_socket >= 0;
    pthread_mutex_unlock(&lock);
    return connected;
}

static int send_line(const char *text, size_t length)
{
    char *line = malloc(2 * length + 2);
    size_t used = 0;
    int sent = 0;
    if (!line)
        return 0;
    for (size_t i = 0; i < length; i++) {
        if (text[i] == '\\' || text[i] == '\n' || text[i] == '\r') {
            line[used++] = '\\';
            line[used++] = text[i] == '\n' ? 'n' : text[i] == '\r' ? 'r' : '\\';
        } else {
            line[used++] = text[i];
        }
    }
    line[used++] = '\n';
    pthread_mutex_lock(&lock);
    if (skype_socket >= 0)
        sent = write(skype_socket, line, used) == (ssize_t)used;
    pthread_mutex_unlock(&lock);
    free(line);
    return sent;
}

/* The discover broadcast: the attach answers (pending, then success or refusal) are delivered
 * before it returns, or after three seconds without one. */
static int broadcast_discover(long hwnd)
{
    char line[64];
    struct timespec deadline;
    int handled = 0;
    program_window = hwnd;
    if (!connect_skype())
        return 0;
    pthread_mutex_lock(&lock);
    broadcasting = 1;
    attach_count = 0;
    pthread_mutex_unlock(&lock);
    if (!send_line(line, (size_t)snprintf(line, sizeof line, "#DISCOVER %ld", hwnd))) {
        broadcasting = 0;
        return 0;
    }
    clock_gettime(CLOCK_REALTIME, &deadline);
    deadline.tv_sec += 3;
    for (;;) {
        int answer = -1;
        pthread_mutex_lock(&lock);
        while (handled >= attach_count && pthread_cond_timedwait(&attach_arrived, &lock, &deadline) != ETIMEDOUT)
            ;
        if (handled < attach_count)
            answer = attach_answers[handled++];
        if (answer != ATTACH_PENDING)
            broadcasting = 0;
        pthread_mutex_unlock(&lock);
        if (answer < 0)
            break;
        send_message_now(hwnd, attach_message, answer == ATTACH_SUCCESS ? SKYPE_HWND : 0, answer);
        if (answer != ATTACH_PENDING)
            break;
    }
    return 1;
}

int SendMessageA(int hwnd, int message, int wparam, COPYDATASTRUCT *data)
{
    if (hwnd == HWND_BROADCAST && message != 0 && message == discover_message)
        return broadcast_discover((unsigned int)wparam);
    if (hwnd == SKYPE_HWND && message == WM_COPYDATA && data && data->lpData) {
        size_t length = data->cbData > 0 ? (size_t)data->cbData : 0;
        while (length > 0 && ((char *)data->lpData)[length - 1] == 0)
            length--;
        return send_line(data->lpData, length);
    }
    return 0;
}

int SendMessage(int hwnd, int message, int wparam, COPYDATASTRUCT *data) { return SendMessageA(hwnd, message, wparam, data); }
int SendMessageW(int hwnd, int message, int wparam, COPYDATASTRUCT *data) { return SendMessageA(hwnd, message, wparam, data); }

/* The about screen's layered window (frmAbout.SetBitmap): the bitmap Mono's GetHbitmap gives is a
 * libgdiplus bitmap; UpdateLayeredWindow draws the one selected into the source DC onto the
 * window, as the layered window shows it. */
typedef struct { void *selected; } MEMORY_DC;
typedef struct { int x, y; } POINT;
typedef struct { int cx, cy; } SIZE;
typedef int (*get_pixel_t)(void *bitmap, int x, int y, unsigned int *argb);
typedef int (*dispose_image_t)(void *image);

static void *gdiplus(const char *name)
{
    static void *library;
    if (!library)
        library = dlopen("libgdiplus.so.0", RTLD_NOW);
    return library ? dlsym(library, name) : NULL;
}

void *GetDC(void *hwnd) { return (void *)1; }
int ReleaseDC(void *hwnd, void *dc) { return 1; }
void *CreateCompatibleDC(void *dc) { return calloc(1, sizeof(MEMORY_DC)); }
int DeleteDC(void *dc) { free(dc); return 1; }

void *SelectObject(void *dc, void *object)
{
    void *previous = ((MEMORY_DC *)dc)->selected;
    ((MEMORY_DC *)dc)->selected = object;
    return previous;
}

int DeleteObject(void *object)
{
    dispose_image_t dispose = (dispose_image_t)gdiplus("GdipDisposeImage");
    return object && dispose && dispose(object) == 0;
}

int UpdateLayeredWindow(long hwnd, void *dst_dc, POINT *dst, SIZE *size, MEMORY_DC *src_dc, POINT *src, int key, void *blend, int flags)
{
    get_pixel_t get_pixel = (get_pixel_t)gdiplus("GdipBitmapGetPixel");
    Display *display = XOpenDisplay(NULL);
    if (!display || !get_pixel || !src_dc || !src_dc->selected || !size)
        return 0;
    unsigned int *pixels = malloc((size_t)size->cx * size->cy * 4);
    for (int y = 0; y < size->cy; y++)
        for (int x = 0; x < size->cx; x++)
            get_pixel(src_dc->selected, x, y, &pixels[y * size->cx + x]);
    XImage *image = XCreateImage(display, DefaultVisual(display, DefaultScreen(display)), 24, ZPixmap, 0, (char *)pixels, size->cx, size->cy, 32, 0);
    XPutImage(display, (Window)hwnd, DefaultGC(display, DefaultScreen(display)), image, 0, 0, 0, 0, size->cx, size->cy);
    XDestroyImage(image);
    XCloseDisplay(display);
    return 1;
}

/* The setup box's window calls (008 SetupBox): there is no taskbar to flash nor system menu. */
int FlashWindowEx(void *info) { return 0; }
void *GetSystemMenu(void *hwnd, int revert) { return NULL; }
int EnableMenuItem(void *menu, int item, int enable) { return -1; }

/* Device notifications (DeviceMonitor, MainForm.WebSettings.vb): the modem is the port the modem stand-in
 * makes, $VELVAVAN_MODEM_PORT. Its coming and going is posted to each registered window as
 * WM_DEVICECHANGE, arrival or removal, as Windows tells of a USB device. */
#define WM_DEVICECHANGE 0x219
#define DBT_DEVICEARRIVAL 0x8000
#define DBT_DEVICEREMOVECOMPLETE 0x8004

#define MAX_DEVICE_WINDOWS 16

static long device_windows[MAX_DEVICE_WINDOWS];

static void *watch_device(void *argument)
{
    const char *port = argument;
    Display *display = XOpenDisplay(NULL);
    if (!display)
        return NULL;
    Atom post_atom = XInternAtom(display, "_SWF_PostMessageAtom", False);
    int present = access(port, F_OK) == 0;
    for (;;) {
        usleep(500 * 1000);
        if ((access(port, F_OK) == 0) != present) {
            present = !present;
            for (int i = 0; i < MAX_DEVICE_WINDOWS; i++)
                if (device_windows[i])
                    post_message(display, post_atom, device_windows[i], WM_DEVICECHANGE, present ? DBT_DEVICEARRIVAL : DBT_DEVICEREMOVECOMPLETE, 0);
        }
    }
    return NULL;
}

void *RegisterDeviceNotification(void *hwnd, void *filter, int flags)
{
    static int watching;
    const char *port = getenv("VELVAVAN_MODEM_PORT");
    pthread_t watcher;
    int slot;
    for (slot = 0; slot < MAX_DEVICE_WINDOWS && device_windows[slot]; slot++)
        ;
    if (slot == MAX_DEVICE_WINDOWS)
        return NULL;
    device_windows[slot] = (long)hwnd;
    if (port && !watching) {
        watching = 1;
        pthread_create(&watcher, NULL, watch_device, (void *)port);
        pthread_detach(watcher);
    }
    return (void *)(long)(slot + 1);
}

int UnregisterDeviceNotification(void *handle)
{
    long slot = (long)handle - 1;
    if (slot < 0 || slot >= MAX_DEVICE_WINDOWS)
        return 0;
    device_windows[slot] = 0;
    return 1;
}

int CloseHandle(void *handle) { return 1; }

/* The winmm mixer (Sound.vb): one mixer per capture device of the wave control stand-in
 * ($VELVAVAN_WAVEIN_DEVICES, "C-Media USB Headphone Set" when unset), mixer n for device n. Each
 * has the speakers and the wave-in destinations, the wave-in fed by a line and a microphone
 * source, and every line a volume and a mute control; what is set is written to stderr. The
 * structures are winmm's, 4-byte packed, as Sound.vb lays them out. */
#define MMSYSERR_NOERROR 0
#define MMSYSERR_BADDEVICEID 2
#define MMSYSERR_INVALHANDLE 5
#define MIXERR_INVALLINE 1024
#define MIXERR_INVALCONTROL 1025
#define MIXER_GETLINEINFOF_SOURCE 1
#define MIXER_GETLINEINFOF_COMPONENTTYPE 3
#define CONTROLTYPE_VOLUME 0x50030001
#define CONTROLTYPE_MUTE 0x20010002
#define MAX_MIXERS 8
#define LINE_COUNT 4

#pragma pack(push, 4)
typedef struct {
    int cbStruct, dwDestination, dwSource, dwLineID, fdwLine, dwUser, dwComponentType, cChannels, cConnections, cControls;
    char szShortName[16], szName[64];
    struct { unsigned int dwType, dwDeviceID; unsigned short wMid, wPid; unsigned int vDriverVersion; char szPname[32]; } Target;
} MIXERLINE;
typedef struct { int cbStruct, dwLineID, dwControl, cControls, cbmxctrl; void *pamxctrl; } MIXERLINECONTROLS;
typedef struct {
    int cbStruct, dwControlID, dwControlType, fdwControl, cMultipleItems;
    char szShortName[16], szName[64];
    int lMinimum, lMaximum, reserved[11];
} MIXERCONTROL;
typedef struct { int cbStruct, dwControlID, cChannels, item, cbDetails; int *paDetails; } MIXERCONTROLDETAILS;
#pragma pack(pop)

/* line: component type, destination, source (-1 for a destination), name */
static const struct { int type, destination, source; const char *name; } lines[LINE_COUNT] = {
    { 4, 0, -1, "Speakers" }, { 7, 1, -1, "Wave In" }, { 0x1002, 1, 0, "Line" }, { 0x1003, 1, 1, "Microphone" },
};

static int mixer_name(int mixer, char *name)
{
    const char *devices = getenv("VELVAVAN_WAVEIN_DEVICES");
    char list[256];
    char *device, *rest;
    snprintf(list, sizeof list, "%s", devices ? devices : "C-Media USB Headphone Set");
    for (device = strtok_r(list, "|", &rest); device && mixer > 0; mixer--)
        device = strtok_r(NULL, "|", &rest);
    if (!device || mixer < 0)
        return 0;
    snprintf(name, 32, "%s", device);
    return 1;
}

int mixerOpen(int *mixer, unsigned int id, int callback, int instance, int flags)
{
    char name[32];
    if (id >= MAX_MIXERS || !mixer_name((int)id, name))
        return MMSYSERR_BADDEVICEID;
    *mixer = (int)id;
    return MMSYSERR_NOERROR;
}

int mixerClose(int mixer)
{
    char name[32];
    return mixer < 0 || mixer >= MAX_MIXERS || !mixer_name(mixer, name) ? MMSYSERR_INVALHANDLE : MMSYSERR_NOERROR;
}

int mixerGetLineInfoA(int mixer, MIXERLINE *line, int flags)
{
    char name[32];
    int found, by_source = (flags & 0xF) == MIXER_GETLINEINFOF_SOURCE;
    if (mixer < 0 || mixer >= MAX_MIXERS || !mixer_name(mixer, name))
        return MMSYSERR_INVALHANDLE;
    if (!by_source && (flags & 0xF) != MIXER_GETLINEINFOF_COMPONENTTYPE)
        return MIXERR_INVALLINE;
    for (found = 0; found < LINE_COUNT; found++)
        if (by_source ? lines[found].destination == line->dwDestination && lines[found].source == line->dwSource
                      : lines[found].type == line->dwComponentType)
            break;
    if (found == LINE_COUNT)
        return MIXERR_INVALLINE;
    line->dwDestination = lines[found].destination;
    line->dwSource = lines[found].source < 0 ? 0 : lines[found].source;
    line->dwLineID = found;
    line->fdwLine = 1;
    line->dwComponentType = lines[found].type;
    line->cChannels = 1;
    line->cConnections = lines[found].type == 7 ? 2 : 0;
    line->cControls = 2;
    snprintf(line->szShortName, sizeof line->szShortName, "%s", lines[found].name);
    snprintf(line->szName, sizeof line->szName, "%s", lines[found].name);
    memset(&line->Target, 0, sizeof line->Target);
    line->Target.dwDeviceID = (unsigned int)mixer;
    snprintf(line->Target.szPname, sizeof line->Target.szPname, "%s", name);
    return MMSYSERR_NOERROR;
}

int mixerGetLineControlsA(int mixer, MIXERLINECONTROLS *controls, int flags)
{
    MIXERCONTROL *control = controls->pamxctrl;
    int mute = controls->dwControl == CONTROLTYPE_MUTE;
    if (mixer < 0 || mixer >= MAX_MIXERS)
        return MMSYSERR_INVALHANDLE;
    if (controls->dwLineID < 0 || controls->dwLineID >= LINE_COUNT)
        return MIXERR_INVALLINE;
    if (!mute && controls->dwControl != CONTROLTYPE_VOLUME)
        return MIXERR_INVALCONTROL;
    memset(control, 0, sizeof *control);
    control->cbStruct = sizeof *control;
    control->dwControlID = controls->dwLineID * 2 + mute;
    control->dwControlType = controls->dwControl;
    snprintf(control->szShortName, sizeof control->szShortName, "%s", mute ? "Mute" : "Volume");
    snprintf(control->szName, sizeof control->szName, "%s %s", lines[controls->dwLineID].name, mute ? "Mute" : "Volume");
    control->lMaximum = mute ? 1 : 65535;
    return MMSYSERR_NOERROR;
}

int mixerSetControlDetails(int mixer, MIXERCONTROLDETAILS *details, int flags)
{
    char name[32];
    if (mixer < 0 || mixer >= MAX_MIXERS || !mixer_name(mixer, name) || details->dwControlID < 0 || details->dwControlID >= LINE_COUNT * 2)
        return MMSYSERR_INVALHANDLE;
    fprintf(stderr, "mixer %s: %s %s = %d\n", name, lines[details->dwControlID / 2].name, details->dwControlID % 2 ? "Mute" : "Volume", details->paDetails[0]);
    return MMSYSERR_NOERROR;
}
