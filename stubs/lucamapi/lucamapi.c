/*
 * Stand-in for the camera maker's native API (lucamapi.dll) and the camera behind it, and for
 * gdi32's SetDIBitsToDevice. It is not the maker's library: it holds only the functions that the
 * project's code and the COM stand-in call, and follows the camera model of shared/DESIGN.md.
 *
 * LUCAM_CAMERAS (default 2) cameras are attached, numbered from 1. Each has a 1280 x 1024
 * monochrome sensor. Frames are computed from the camera's settings; functions return 1 on
 * success and 0 on failure with the last error set.
 */
#include <dlfcn.h>
#include <pthread.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

#define SENSOR_W 1280
#define SENSOR_H 1024
#define MAX_CAMERAS 8
#define MAX_CALLBACKS 8

#define PF_8 0
#define PF_16 1
#define PF_24 2
#define PROP_EXPOSURE 20
#define PROP_GAIN 40
#define PROP_FLIPPING 66

/* Last-error codes of this stand-in. */
#define ERR_NO_SUCH_CAMERA 1
#define ERR_INVALID_HANDLE 2
#define ERR_INVALID_PROPERTY 3
#define ERR_OUT_OF_RANGE 4
#define ERR_INVALID_FORMAT 5
#define ERR_INVALID_ARGUMENT 6

typedef struct {
    int xOffset, yOffset, width, height, pixelFormat;
    unsigned short subSampleX, flagsX, subSampleY, flagsY;
} LUCAM_FRAME_FORMAT;

typedef struct {
    float exposure, gain, gainRed, gainBlue, gainGrn1, gainGrn2;
    int useStrobe;
    float strobeDelay;
    int useHwTrigger;
    float timeout;
    LUCAM_FRAME_FORMAT format;
    int shutterType;
    float exposureDelay;
    int ulReserved1, ulReserved2;
    float flReserved1, flReserved2;
} LUCAM_SNAPSHOT;

typedef struct {
    int firmware, fpga, api, driver, serialnumber, reserved;
} LUCAM_VERSION;

typedef struct {
    int DemosaicMethod, CorrectionMatrix;
} LUCAM_CONVERSION;

typedef struct {
    int biSize, biWidth, biHeight;
    short biPlanes, biBitCount;
    int biCompression, biSizeImage, biXPelsPerMeter, biYPelsPerMeter, biClrUsed, biClrImportant;
} BITMAPINFOHEADER;

typedef void (*RGB_CALLBACK)(void *context, uint8_t *data, unsigned length, unsigned unused);
typedef void (*FRAME_CALLBACK)(void *context, uint8_t *data, unsigned length);

typedef struct {
    void *function; /* RGB_CALLBACK or FRAME_CALLBACK; NULL when the slot is free */
    void *context;
} CALLBACK;

/* What a frame is made from. */
typedef struct {
    LUCAM_FRAME_FORMAT format;
    float exposure, gain;
    int flipping;
    unsigned frameNumber;
} FRAME_SETTINGS;

/* Range and default of each property id that the callers use. */
typedef struct {
    int id;
    float min, max, def;
} PROPERTY_RANGE;

static const PROPERTY_RANGE RANGES[] = {
    {0, 0, 10, 1},          /* brightness */
    {1, 0, 10, 1},          /* contrast */
    {2, -180, 180, 0},      /* hue */
    {3, 0, 10, 1},          /* saturation */
    {5, 0.1f, 10, 1},       /* gamma */
    {PROP_EXPOSURE, 0.01f, 500, 10}, /* ms */
    {PROP_GAIN, 0.25f, 8, 1},  /* global gain */
    {41, 0.25f, 8, 1},      /* red gain */
    {42, 0.25f, 8, 1},      /* blue gain */
    {43, 0.25f, 8, 1},      /* green 1 gain */
    {44, 0.25f, 8, 1},      /* green 2 gain */
    {PROP_FLIPPING, 0, 3, 0},
};
#define NRANGES (int)(sizeof RANGES / sizeof RANGES[0])

typedef struct {
    int open;
    LUCAM_FRAME_FORMAT format;
    float frameRate;
    float props[NRANGES];
    volatile int streaming;
    pthread_t thread;
    unsigned frameNumber;
    CALLBACK rgbCallbacks[MAX_CALLBACKS], streamCallbacks[MAX_CALLBACKS], snapCallbacks[MAX_CALLBACKS];
    int fastFrames;
    LUCAM_SNAPSHOT fastSettings;
} CAMERA;

typedef struct {
    int count;
    int handles[MAX_CAMERAS];
    LUCAM_SNAPSHOT settings[MAX_CAMERAS];
} SYNC_SNAPS;

static CAMERA cameras[MAX_CAMERAS + 1];
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int lastError;

#define HANDLE_BASE 0x1000

static int fail(int error)
{
    lastError = error;
    return 0;
}

static int attached(void)
{
    const char *s = getenv("LUCAM_CAMERAS");
    int n = s && *s ? atoi(s) : 2;
    return n < 0 ? 0 : n > MAX_CAMERAS ? MAX_CAMERAS : n;
}

static CAMERA *camera(int handle)
{
    int n = handle - HANDLE_BASE;
    if (n < 1 || n > MAX_CAMERAS || !cameras[n].open) {
        lastError = ERR_INVALID_HANDLE;
        return NULL;
    }
    return &cameras[n];
}

static int property_index(int id)
{
    for (int i = 0; i < NRANGES; i++)
        if (RANGES[i].id == id)
            return i;
    return -1;
}

static int format_fits(const LUCAM_FRAME_FORMAT *f)
{
    int sx = f->subSampleX, sy = f->subSampleY;
    if (sx != 1 && sx != 2 && sx != 4 && sx != 8) return 0;
    if (sy != 1 && sy != 2 && sy != 4 && sy != 8) return 0;
    if (f->pixelFormat != PF_8 && f->pixelFormat != PF_16) return 0;
    if (f->xOffset < 0 || f->yOffset < 0 || f->width <= 0 || f->height <= 0) return 0;
    if (f->xOffset + f->width > SENSOR_W || f->yOffset + f->height > SENSOR_H) return 0;
    return f->width % sx == 0 && f->height % sy == 0;
}

static unsigned frame_bytes(const LUCAM_FRAME_FORMAT *f)
{
    return (unsigned)(f->width / f->subSampleX) * (unsigned)(f->height / f->subSampleY) *
           (f->pixelFormat == PF_16 ? 2 : 1);
}

/* A diagonal ramp whose level follows exposure (10 ms = 1) and gain, mirrored by the flipping
 * flags; its phase moves with the frame number. */
static void make_frame(const FRAME_SETTINGS *s, uint8_t *out)
{
    const LUCAM_FRAME_FORMAT *f = &s->format;
    int w = f->width / f->subSampleX, h = f->height / f->subSampleY;
    float level = s->exposure / 10.0f * s->gain;
    for (int oy = 0; oy < h; oy++) {
        int y = f->yOffset + oy * f->subSampleY;
        if (s->flipping & 2) y = SENSOR_H - 1 - y;
        for (int ox = 0; ox < w; ox++) {
            int x = f->xOffset + ox * f->subSampleX;
            if (s->flipping & 1) x = SENSOR_W - 1 - x;
            float v = (float)((x * 3 + y + s->frameNumber * 16) % 1024) * 64.0f * level;
            unsigned v16 = v > 65535.0f ? 65535 : (unsigned)v;
            if (f->pixelFormat == PF_16)
                ((uint16_t *)out)[oy * w + ox] = (uint16_t)v16;
            else
                out[oy * w + ox] = (uint8_t)(v16 >> 8);
        }
    }
}

static float prop(CAMERA *c, int id)
{
    return c->props[property_index(id)];
}

static void settings_of(CAMERA *c, FRAME_SETTINGS *s)
{
    s->format = c->format;
    s->exposure = prop(c, PROP_EXPOSURE);
    s->gain = prop(c, PROP_GAIN);
    s->flipping = (int)prop(c, PROP_FLIPPING);
    s->frameNumber = c->frameNumber;
}

static int snapshot_settings(CAMERA *c, const LUCAM_SNAPSHOT *snap, FRAME_SETTINGS *s)
{
    if (!format_fits(&snap->format))
        return fail(ERR_INVALID_FORMAT);
    s->format = snap->format;
    s->exposure = snap->exposure;
    s->gain = snap->gain;
    s->flipping = (int)prop(c, PROP_FLIPPING);
    s->frameNumber = 0; /* a snapshot is a still frame */
    return 1;
}

/* Calls each registered callback with the frame; an RGB preview callback also gets 0. */
static void call_callbacks(CALLBACK *list, uint8_t *data, unsigned length, int rgb)
{
    for (int i = 0; i < MAX_CALLBACKS; i++) {
        pthread_mutex_lock(&lock);
        CALLBACK cb = list[i];
        pthread_mutex_unlock(&lock);
        if (cb.function && rgb)
            ((RGB_CALLBACK)cb.function)(cb.context, data, length, 0);
        else if (cb.function)
            ((FRAME_CALLBACK)cb.function)(cb.context, data, length);
    }
}

static void grey_to_bgr(const uint8_t *src, int pixelFormat, int count, uint8_t *dest, int bytesOut)
{
    for (int i = 0; i < count; i++) {
        unsigned v16 = pixelFormat == PF_16 ? ((const uint16_t *)src)[i] : src[i] * 257u;
        for (int k = 0; k < 3; k++) {
            if (bytesOut == 2)
                ((uint16_t *)dest)[i * 3 + k] = (uint16_t)v16;
            else
                dest[i * 3 + k] = (uint8_t)(v16 >> 8);
        }
    }
}

static void *stream_thread(void *arg)
{
    CAMERA *c = arg;
    uint8_t *raw = NULL, *rgb = NULL;
    size_t capacity = 0;
    while (c->streaming) {
        FRAME_SETTINGS s;
        pthread_mutex_lock(&lock);
        settings_of(c, &s);
        c->frameNumber++;
        float rate = c->frameRate;
        pthread_mutex_unlock(&lock);
        unsigned bytes = frame_bytes(&s.format);
        int pixels = (s.format.width / s.format.subSampleX) * (s.format.height / s.format.subSampleY);
        if (capacity < (size_t)pixels * 2) {
            capacity = (size_t)pixels * 2;
            raw = realloc(raw, capacity);
            rgb = realloc(rgb, capacity * 3);
        }
        make_frame(&s, raw);
        call_callbacks(c->streamCallbacks, raw, bytes, 0);
        grey_to_bgr(raw, s.format.pixelFormat, pixels, rgb, 1);
        call_callbacks(c->rgbCallbacks, rgb, (unsigned)pixels * 3, 1);
        usleep((useconds_t)(1000000.0f / rate));
    }
    free(raw);
    free(rgb);
    return NULL;
}

static void stop_stream(CAMERA *c)
{
    if (c->streaming) {
        c->streaming = 0;
        if (!pthread_equal(pthread_self(), c->thread))
            pthread_join(c->thread, NULL);
        else
            pthread_detach(c->thread);
    }
}

int LucamGetLastError(void)
{
    return lastError;
}

int LucamNumCameras(void)
{
    return attached();
}

int LucamEnumCameras(LUCAM_VERSION *versions, int count)
{
    int n = attached();
    if (!versions)
        return fail(ERR_INVALID_ARGUMENT);
    for (int i = 0; i < n && i < count; i++) {
        LUCAM_VERSION v = {0x100, 0x10, 0x500, 0x500, 10000 + i + 1, 0};
        versions[i] = v;
    }
    return n < count ? n : count;
}

int LucamCameraOpen(int number)
{
    if (number < 1 || number > attached())
        return fail(ERR_NO_SUCH_CAMERA);
    pthread_mutex_lock(&lock);
    CAMERA *c = &cameras[number];
    if (!c->open) {
        memset(c, 0, sizeof *c);
        LUCAM_FRAME_FORMAT f = {0, 0, SENSOR_W, SENSOR_H, PF_8, 1, 0, 1, 0};
        c->format = f;
        c->frameRate = 15;
        for (int i = 0; i < NRANGES; i++)
            c->props[i] = RANGES[i].def;
        c->open = 1;
    }
    pthread_mutex_unlock(&lock);
    return HANDLE_BASE + number;
}

int LucamCameraClose(int handle)
{
    CAMERA *c = camera(handle);
    if (!c) return 0;
    stop_stream(c);
    pthread_mutex_lock(&lock);
    c->open = 0;
    pthread_mutex_unlock(&lock);
    return 1;
}

int LucamGetFormat(int handle, LUCAM_FRAME_FORMAT *format, float *frameRate)
{
    CAMERA *c = camera(handle);
    if (!c) return 0;
    if (!format || !frameRate) return fail(ERR_INVALID_ARGUMENT);
    pthread_mutex_lock(&lock);
    *format = c->format;
    *frameRate = c->frameRate;
    pthread_mutex_unlock(&lock);
    return 1;
}

/* The rate is taken as the nearest that the camera can do, from 1 to 30 frames a second. */
int LucamSetFormat(int handle, const LUCAM_FRAME_FORMAT *format, float frameRate)
{
    CAMERA *c = camera(handle);
    if (!c) return 0;
    if (!format || !format_fits(format)) return fail(ERR_INVALID_FORMAT);
    pthread_mutex_lock(&lock);
    c->format = *format;
    c->frameRate = frameRate < 1 ? 1 : frameRate > 30 ? 30 : frameRate;
    pthread_mutex_unlock(&lock);
    return 1;
}

int LucamGetProperty(int handle, int property, float *value, int *flags)
{
    CAMERA *c = camera(handle);
    if (!c) return 0;
    int i = property_index(property);
    if (i < 0) return fail(ERR_INVALID_PROPERTY);
    *value = c->props[i];
    *flags = 0;
    return 1;
}

int LucamSetProperty(int handle, int property, float value, int flags)
{
    (void)flags;
    CAMERA *c = camera(handle);
    if (!c) return 0;
    int i = property_index(property);
    if (i < 0) return fail(ERR_INVALID_PROPERTY);
    if (!(value >= RANGES[i].min && value <= RANGES[i].max)) return fail(ERR_OUT_OF_RANGE);
    if (property == PROP_FLIPPING && value != (int)value) return fail(ERR_OUT_OF_RANGE);
    pthread_mutex_lock(&lock);
    c->props[i] = value;
    pthread_mutex_unlock(&lock);
    return 1;
}

/* 0 stops, 1 streams, 2 streams with the driver's display (not drawn here), 3 pauses. */
int LucamStreamVideoControl(int handle, int controlType, int hwnd)
{
    (void)hwnd;
    CAMERA *c = camera(handle);
    if (!c) return 0;
    switch (controlType) {
    case 0:
    case 3:
        stop_stream(c);
        return 1;
    case 1:
    case 2:
        if (!c->streaming) {
            c->streaming = 1;
            if (pthread_create(&c->thread, NULL, stream_thread, c) != 0) {
                c->streaming = 0;
                return fail(ERR_INVALID_ARGUMENT);
            }
        }
        return 1;
    default:
        return fail(ERR_INVALID_ARGUMENT);
    }
}

/* The driver's own window and property dialog are not drawn by this stand-in. */
int LucamDestroyDisplayWindow(int handle)
{
    return camera(handle) != NULL;
}

int LucamDisplayPropertyPage(int handle, int parentWindow)
{
    (void)parentWindow;
    return camera(handle) != NULL;
}

static int add_callback(CALLBACK *list, void *function, void *context)
{
    if (!function) return fail(ERR_INVALID_ARGUMENT) - 1;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < MAX_CALLBACKS; i++) {
        if (!list[i].function) {
            list[i].function = function;
            list[i].context = context;
            pthread_mutex_unlock(&lock);
            return i;
        }
    }
    pthread_mutex_unlock(&lock);
    return fail(ERR_OUT_OF_RANGE) - 1;
}

static int remove_callback(CALLBACK *list, int id)
{
    if (id < 0 || id >= MAX_CALLBACKS || !list[id].function) return fail(ERR_INVALID_ARGUMENT);
    pthread_mutex_lock(&lock);
    list[id].function = NULL;
    pthread_mutex_unlock(&lock);
    return 1;
}

/* Returns the callback's id, or -1. Only 24-bit BGR is delivered. */
int LucamAddRgbPreviewCallback(int handle, RGB_CALLBACK callback, void *context, int pixelFormat)
{
    CAMERA *c = camera(handle);
    if (!c) return -1;
    if (pixelFormat != PF_24) return fail(ERR_INVALID_FORMAT) - 1;
    return add_callback(c->rgbCallbacks, (void *)callback, context);
}

int LucamRemoveRgbPreviewCallback(int handle, int id)
{
    CAMERA *c = camera(handle);
    return c ? remove_callback(c->rgbCallbacks, id) : 0;
}

int LucamAddStreamingCallback(int handle, FRAME_CALLBACK callback, void *context)
{
    CAMERA *c = camera(handle);
    return c ? add_callback(c->streamCallbacks, (void *)callback, context) : -1;
}

int LucamRemoveStreamingCallback(int handle, int id)
{
    CAMERA *c = camera(handle);
    return c ? remove_callback(c->streamCallbacks, id) : 0;
}

int LucamAddSnapshotCallback(int handle, FRAME_CALLBACK callback, void *context)
{
    CAMERA *c = camera(handle);
    return c ? add_callback(c->snapCallbacks, (void *)callback, context) : -1;
}

int LucamRemoveSnapshotCallback(int handle, int id)
{
    CAMERA *c = camera(handle);
    return c ? remove_callback(c->snapCallbacks, id) : 0;
}

int LucamTakeSnapshot(int handle, const LUCAM_SNAPSHOT *snapshot, uint8_t *data)
{
    FRAME_SETTINGS s;
    CAMERA *c = camera(handle);
    if (!c) return 0;
    if (!snapshot || !data) return fail(ERR_INVALID_ARGUMENT);
    if (!snapshot_settings(c, snapshot, &s)) return 0;
    make_frame(&s, data);
    call_callbacks(c->snapCallbacks, data, frame_bytes(&s.format), 0);
    return 1;
}

int LucamEnableFastFrames(int handle, const LUCAM_SNAPSHOT *snapshot)
{
    CAMERA *c = camera(handle);
    if (!c) return 0;
    if (!snapshot) return fail(ERR_INVALID_ARGUMENT);
    if (!format_fits(&snapshot->format)) return fail(ERR_INVALID_FORMAT);
    c->fastSettings = *snapshot;
    c->fastFrames = 1;
    return 1;
}

int LucamTakeFastFrame(int handle, uint8_t *data)
{
    CAMERA *c = camera(handle);
    if (!c) return 0;
    if (!c->fastFrames) return fail(ERR_INVALID_ARGUMENT);
    return LucamTakeSnapshot(handle, &c->fastSettings, data);
}

int LucamDisableFastFrames(int handle)
{
    CAMERA *c = camera(handle);
    if (!c) return 0;
    if (!c->fastFrames) return fail(ERR_INVALID_ARGUMENT);
    c->fastFrames = 0;
    return 1;
}

/* numFrames video frames in the camera's current format, one after another. */
int LucamTakeVideo(int handle, int numFrames, uint8_t *data)
{
    FRAME_SETTINGS s;
    CAMERA *c = camera(handle);
    if (!c) return 0;
    if (numFrames < 1 || !data) return fail(ERR_INVALID_ARGUMENT);
    for (int i = 0; i < numFrames; i++) {
        pthread_mutex_lock(&lock);
        settings_of(c, &s);
        c->frameNumber++;
        pthread_mutex_unlock(&lock);
        make_frame(&s, data);
        data += frame_bytes(&s.format);
    }
    return 1;
}

static int convert(int handle, uint8_t *dest, const uint8_t *src, int width, int height,
                   int pixelFormat, int bytesOut)
{
    if (!camera(handle)) return 0;
    if (!dest || !src || width <= 0 || height <= 0) return fail(ERR_INVALID_ARGUMENT);
    if (pixelFormat != PF_8 && pixelFormat != PF_16) return fail(ERR_INVALID_FORMAT);
    grey_to_bgr(src, pixelFormat, width * height, dest, bytesOut);
    return 1;
}

int LucamConvertFrameToRgb24(int handle, uint8_t *dest, const uint8_t *src, int width, int height,
                             int pixelFormat, const LUCAM_CONVERSION *params)
{
    (void)params;
    return convert(handle, dest, src, width, height, pixelFormat, 1);
}

int LucamConvertFrameToRgb48(int handle, uint16_t *dest, const uint8_t *src, int width, int height,
                             int pixelFormat, const LUCAM_CONVERSION *params)
{
    (void)params;
    return convert(handle, (uint8_t *)dest, src, width, height, pixelFormat, 2);
}

/* Returns a handle for the set of cameras, or 0. The settings are copied. */
int LucamEnableSynchronousSnapshots(int count, const int *handles, LUCAM_SNAPSHOT **settings)
{
    if (count < 1 || count > MAX_CAMERAS || !handles || !settings) return fail(ERR_INVALID_ARGUMENT);
    SYNC_SNAPS *sync = calloc(1, sizeof *sync);
    sync->count = count;
    for (int i = 0; i < count; i++) {
        if (!camera(handles[i]) || !settings[i] || !format_fits(&settings[i]->format)) {
            if (lastError != ERR_INVALID_HANDLE) lastError = settings[i] ? ERR_INVALID_FORMAT : ERR_INVALID_ARGUMENT;
            free(sync);
            return 0;
        }
        sync->handles[i] = handles[i];
        sync->settings[i] = *settings[i];
    }
    return (int)(intptr_t)sync;
}

int LucamTakeSynchronousSnapshots(int syncHandle, uint8_t **buffers)
{
    SYNC_SNAPS *sync = (SYNC_SNAPS *)(intptr_t)syncHandle;
    if (!sync || !buffers) return fail(ERR_INVALID_ARGUMENT);
    for (int i = 0; i < sync->count; i++)
        if (!LucamTakeSnapshot(sync->handles[i], &sync->settings[i], buffers[i]))
            return 0;
    return 1;
}

int LucamDisableSynchronousSnapshots(int syncHandle)
{
    if (!syncHandle) return fail(ERR_INVALID_ARGUMENT);
    free((SYNC_SNAPS *)(intptr_t)syncHandle);
    return 1;
}

/*
 * gdi32's SetDIBitsToDevice for a 24-bit bottom-up DIB. Under Mono, Graphics.GetHdc hands out
 * libgdiplus' own Graphics, so the DIB is drawn on it through libgdiplus. Returns the number of
 * scan lines drawn.
 */
int SetDIBitsToDevice(void *hdc, int x, int y, int dx, int dy, int srcX, int srcY, int startScan,
                      int numScans, uint8_t *bits, const BITMAPINFOHEADER *info, int usage)
{
    typedef int (*CREATE)(int, int, int, int, uint8_t *, void **);
    typedef int (*DRAW)(void *, void *, int, int, int, int, int, int, int);
    typedef int (*DISPOSE)(void *);
    typedef int (*RELEASE_DC)(void *, void *);
    typedef int (*GET_DC)(void *, void **);
    (void)startScan; (void)usage;
    if (!hdc || !bits || !info || info->biBitCount != 24) return 0;
    void *gdiplus = dlopen("libgdiplus.so.0", RTLD_LAZY);
    if (!gdiplus) return 0;
    CREATE create = (CREATE)dlsym(gdiplus, "GdipCreateBitmapFromScan0");
    DRAW draw = (DRAW)dlsym(gdiplus, "GdipDrawImagePointRectI");
    DISPOSE dispose = (DISPOSE)dlsym(gdiplus, "GdipDisposeImage");
    RELEASE_DC releaseDC = (RELEASE_DC)dlsym(gdiplus, "GdipReleaseDC");
    GET_DC getDC = (GET_DC)dlsym(gdiplus, "GdipGetDC");
    int width = info->biWidth, height = info->biHeight < 0 ? -info->biHeight : info->biHeight;
    int stride = (width * 3 + 3) & ~3;
    /* libgdiplus draws 32-bit pixels: copy the DIB into a top-down ARGB buffer. */
    uint32_t *argb = malloc((size_t)width * height * 4);
    for (int row = 0; row < height; row++) {
        const uint8_t *src = bits + (size_t)stride * (info->biHeight > 0 ? height - 1 - row : row);
        for (int col = 0; col < width; col++)
            argb[row * width + col] = 0xFF000000u | src[col * 3 + 2] << 16 | src[col * 3 + 1] << 8 | src[col * 3];
    }
    void *bitmap = NULL;
    int drawn = 0;
    if (create && draw && dispose && releaseDC && getDC &&
        create(width, height, width * 4, 0x26200A /* 32bppARGB */, (uint8_t *)argb, &bitmap) == 0) {
        /* The Graphics refuses drawing while its HDC is out: take it back for the call. */
        void *dc = hdc;
        releaseDC(hdc, dc);
        if (draw(hdc, bitmap, x, y, srcX, srcY, dx, dy, 2 /* UnitPixel */) == 0)
            drawn = numScans;
        dispose(bitmap);
        getDC(hdc, &dc);
    }
    free(argb);
    dlclose(gdiplus);
    return drawn;
}
