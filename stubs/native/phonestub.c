/*
 * Stand-in for the Windows Mobile phone functions the C# dialer (VelvavanMobile.exe) imports from
 * coredll.dll and cellcore.dll, mapped with <dllmap> in VelvavanMobile.exe.config; built with gcc
 * by VelvavanMobile.csproj. It is a plain phone: a 240x320 screen, a voice line that dials,
 * connects after a second and hangs up, a data connection that is always there, a keyboard hook
 * and a wave-in device.
 *
 * Tries talk to it through the folder $VELVAVAN_PHONE_DIR (default /tmp/velvavan-phone):
 *   phone.log      what the line did: DIAL number, CONNECTED, DTMF digits, DROP
 *   ring           created by a try: a call is offered to the program (then removed)
 *   hangup         created by a try: the other side hangs up (then removed)
 *   keys           created by a try: one virtual-key code a line, sent to the keyboard hook
 * Wave-in records the 8 kHz 16-bit mono WAV named by $VELVAVAN_PHONE_WAVEIN, in real time.
 */
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

#define LINE_CALLSTATE 2
#define LINECALLSTATE_OFFERING 0x0002
#define LINECALLSTATE_DIALING 0x0010
#define LINECALLSTATE_CONNECTED 0x0100
#define LINECALLSTATE_DISCONNECTED 0x4000
#define CALL_HANDLE 0x600D

typedef void (*line_callback_t)(uint32_t device, uint32_t message, uint32_t instance, uint32_t param1, uint32_t param2, uint32_t param3);
typedef int (*hook_proc_t)(int code, intptr_t wparam, void *lparam);

typedef struct { int vkCode, scanCode, flags, time; void *extra; } KEYBOARD_INFO;
typedef struct { uint32_t length, load, total_phys, avail_phys, total_page, avail_page, total_virtual, avail_virtual; } MEMORY_STATUS;
typedef struct { char *data; int length, recorded; void *user; int flags, loops; void *next; void *reserved; } WAVE_HEADER;

static line_callback_t line_callback;
static hook_proc_t keyboard_hook;
static WAVE_HEADER *wave_header;
static volatile int recording;

static const char *phone_dir(void)
{
    const char *dir = getenv("VELVAVAN_PHONE_DIR");
    return dir ? dir : "/tmp/velvavan-phone";
}

static void phone_log(const char *what, const char *detail)
{
    char path[512];
    snprintf(path, sizeof path, "%s/phone.log", phone_dir());
    FILE *log = fopen(path, "a");
    if (log) {
        fprintf(log, "%s%s%s\n", what, detail ? " " : "", detail ? detail : "");
        fclose(log);
    }
}

static void ascii(const uint16_t *wide, char *out, size_t size)
{
    size_t i;
    for (i = 0; wide && wide[i] && i + 1 < size; i++)
        out[i] = (char)wide[i];
    out[i] = 0;
}

static void call_state(uint32_t state)
{
    if (line_callback)
        line_callback(CALL_HANDLE, LINE_CALLSTATE, 0, state, 0, 0);
}

/* Takes a control file of the try away; gives whether it was there. */
static int take(const char *name, char *content, size_t size)
{
    char path[512];
    snprintf(path, sizeof path, "%s/%s", phone_dir(), name);
    FILE *file = fopen(path, "r");
    if (!file)
        return 0;
    size_t read = content ? fread(content, 1, size - 1, file) : 0;
    if (content)
        content[read] = 0;
    fclose(file);
    unlink(path);
    return 1;
}

/* Calls into the program run on threads of their own that end there: a thread that has called
 * into Mono stays one of its threads, which Mono waits for at exit. */
static void *offer_call(void *unused)
{
    call_state(LINECALLSTATE_OFFERING);
    return NULL;
}

static void *hang_up(void *unused)
{
    call_state(LINECALLSTATE_DISCONNECTED);
    return NULL;
}

static void *press_keys(void *keys)
{
    for (char *line = strtok(keys, "\n"); line; line = strtok(NULL, "\n")) {
        KEYBOARD_INFO key = { atoi(line), 0, 0, 0, NULL };
        keyboard_hook(0, 0x100, &key);
    }
    free(keys);
    return NULL;
}

static void run_apart(void *(*work)(void *), void *argument)
{
    pthread_t thread;
    pthread_create(&thread, NULL, work, argument);
    pthread_detach(thread);
}

static void *watch_tries(void *unused)
{
    char keys[256];
    for (;;) {
        usleep(200000);
        if (take("ring", NULL, 0))
            run_apart(offer_call, NULL);
        if (take("hangup", NULL, 0))
            run_apart(hang_up, NULL);
        if (keyboard_hook && take("keys", keys, sizeof keys))
            run_apart(press_keys, strdup(keys));
    }
    return NULL;
}

int lineInitialize(void **line_app, void *instance, line_callback_t callback, const uint16_t *name, uint32_t *devices)
{
    pthread_t watcher;
    char command[600];
    snprintf(command, sizeof command, "mkdir -p '%s'", phone_dir());
    if (system(command) != 0)
        return -1;
    line_callback = callback;
    *line_app = (void *)1;
    *devices = 1;
    pthread_create(&watcher, NULL, watch_tries, NULL);
    pthread_detach(watcher);
    return 0;
}

int lineOpen(void *line_app, uint32_t device, void **line, uint32_t version, uint32_t ext, uint32_t instance, uint32_t privileges, uint32_t modes, void *params)
{
    *line = (void *)2;
    return 0;
}

static void *connect_call(void *unused)
{
    usleep(200000);
    call_state(LINECALLSTATE_DIALING);
    sleep(1);
    phone_log("CONNECTED", NULL);
    call_state(LINECALLSTATE_CONNECTED);
    return NULL;
}

int lineMakeCall(void *line, void **call, const uint16_t *number, uint32_t country, void *params)
{
    char digits[128];
    pthread_t dialing;
    ascii(number, digits, sizeof digits);
    phone_log("DIAL", digits);
    *call = (void *)CALL_HANDLE;
    pthread_create(&dialing, NULL, connect_call, NULL);
    pthread_detach(dialing);
    return 0;
}

int lineGenerateDigits(void *call, uint32_t mode, const uint16_t *digits, uint32_t duration)
{
    char text[128];
    ascii(digits, text, sizeof text);
    phone_log("DTMF", text);
    return 0;
}

int lineDrop(void *call, void *info, uint32_t size)
{
    phone_log("DROP", NULL);
    call_state(LINECALLSTATE_DISCONNECTED);
    return 0;
}

int lineDeallocateCall(void *call) { return 0; }
int lineClose(void *line) { return 0; }
int lineShutdown(void *line_app) { return 0; }

void *SetWindowsHookExW(int id, hook_proc_t proc, void *module, int thread)
{
    keyboard_hook = proc;
    return (void *)3;
}

int CallNextHookEx(void *hook, int code, intptr_t wparam, void *lparam) { return 0; }

int GetSystemMetrics(int index) { return index == 0 ? 240 : index == 1 ? 320 : 0; }
void *FindWindowW(const uint16_t *class_name, const uint16_t *window_name) { return NULL; }
int ShowWindow(void *window, int show) { return 0; }

void GlobalMemoryStatus(MEMORY_STATUS *status)
{
    long pages = sysconf(_SC_PHYS_PAGES), free_pages = sysconf(_SC_AVPHYS_PAGES), size = sysconf(_SC_PAGESIZE);
    status->total_phys = (uint32_t)(pages * size > 0xFFFFFFFFL ? 0xFFFFFFFFL : pages * size);
    status->avail_phys = (uint32_t)(free_pages * size > 0xFFFFFFFFL ? 0xFFFFFFFFL : free_pages * size);
}

int waveInOpen(void **device, int id, void *format, void *callback, void *instance, int flags)
{
    *device = (void *)4;
    return 0;
}

int waveInPrepareHeader(void *device, WAVE_HEADER *header, int size) { return 0; }
int waveInUnprepareHeader(void *device, WAVE_HEADER *header, int size) { return 0; }

int waveInAddBuffer(void *device, WAVE_HEADER *header, int size)
{
    wave_header = header;
    header->recorded = 0;
    return 0;
}

/* Copies the source's samples into the buffer a tenth of a second at a time. */
static void *record(void *unused)
{
    const char *source = getenv("VELVAVAN_PHONE_WAVEIN");
    FILE *wav = source ? fopen(source, "rb") : NULL;
    char chunk[1600];
    if (wav)
        fseek(wav, 44, SEEK_SET);
    while (recording && wave_header && wave_header->recorded < wave_header->length) {
        size_t count = wave_header->length - wave_header->recorded < (int)sizeof chunk ? (size_t)(wave_header->length - wave_header->recorded) : sizeof chunk;
        size_t read = wav ? fread(chunk, 1, count, wav) : 0;
        memset(chunk + read, 0, count - read);
        memcpy(wave_header->data + wave_header->recorded, chunk, count);
        wave_header->recorded += (int)count;
        usleep(100000);
    }
    if (wav)
        fclose(wav);
    return NULL;
}

int waveInStart(void *device)
{
    pthread_t recorder;
    recording = 1;
    pthread_create(&recorder, NULL, record, NULL);
    pthread_detach(recorder);
    return 0;
}

int waveInReset(void *device)
{
    recording = 0;
    usleep(150000);
    return 0;
}

int waveInClose(void *device) { return 0; }

/* cellcore: the data connection to the gateway's server is always there. */
int ConnMgrMapURL(const uint16_t *url, void *network, uint32_t *index) { return 0; }

int ConnMgrEstablishConnectionSync(void *info, void **connection, int timeout, int *status)
{
    *connection = (void *)5;
    *status = 0x10;
    return 0;
}

int ConnMgrReleaseConnection(void *connection, int cache) { return 0; }
