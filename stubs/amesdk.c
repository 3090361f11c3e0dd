/* Plain stand-in for the capture SDK's native library, AMESDK.DLL (32-bit addresses, for 003) and
 * AMESDK.X64.DLL (built with -DADDR64, for 001). It is not the real library and drives no device: it
 * exists so that the parts' declarations can run under Mono, as ../shared/STANDINS.md describes.
 * Every entry point has the parameter list of the parts' declaration; the decorated ones are mapped
 * to the plain names below by stubs/AMESDKNET.dll.config and stubs/AMESDKNETX64.dll.config. */
#define _GNU_SOURCE
#include "pixels.h"
#include <math.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <dirent.h>
#include <stddef.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

#ifdef ADDR64
typedef uint64_t ADDR;
#else
typedef uint32_t ADDR;
#endif
#define API __attribute__((visibility("default")))
#define A(p) ((ADDR)(uintptr_t)(p))
#define P(a) ((uint8_t *)(uintptr_t)(a))

typedef uint32_t (*buffer_cb)(double sample_time, ADDR buffer, uint32_t len, uint32_t key_frame, ADDR user);
typedef uint32_t (*session_cb)(uint32_t stream, const char *user, uint32_t address, ADDR data);
typedef uint32_t (*set_property_cb)(uint32_t stream, const char *property, const char *value, ADDR data);
typedef char *(*get_property_cb)(uint32_t stream, ADDR property, ADDR data);
struct leave { session_cb cb; char user[256]; ADDR data; };   /* a leave callback owed after a client goes */

/* Settings kept per handle, sub-channel and property number. */
enum { K_DEINTERLACE = 1, K_MIRROR_H, K_MIRROR_V, K_CROP_X, K_CROP_Y, K_CROP_W, K_CROP_H, K_DOUBLE_FPS,
       K_DOWNSAMPLE, K_SOUND, K_VOLUME, K_ZOOM_LEFT, K_ZOOM_TOP, K_ZOOM_RATE, K_CAMERA, K_PROCAMP,
       K_COMPRESSION, K_CUSTOM, K_CUSTOM_EX, K_DI_METHOD, K_NET_VIDEO, K_NET_AUDIO, K_NET_SESSION, K_NET_TEXT,
       K_NET_PID, K_NET_FOLDER, K_NET_PORT, K_NET_CUSTOM };
typedef struct { uint32_t kind, sub, prop; double value; uint8_t *bytes; uint32_t nbytes; } prop_t;

typedef struct {
    ADDR window, user;
    buffer_cb cb;
    uint32_t overlay, enhanced, aspect;
    uint8_t *frame;         /* the last frame made for this slot, in its colour space and size */
    size_t frame_len;
    uint32_t frame_cs, frame_w, frame_h;
} slot_t;

typedef struct {
    uint32_t cs, w, h, bits;
    double fps;
    uint32_t profile, level, entropy, mode, bitrate, quality, gop, interlace, bframes, slices, layers,
             scenecut, mbbrc, extbrc, minqp, maxqp, vbvmax, vbvbuf, cbrvar, aspect, complexity;
} venc_t;

typedef struct dev {
    uint32_t handle;
    char name[1024];
    uint32_t num, type;
    slot_t slot[5];
    uint32_t v_cs, v_w, v_h, v_bits;
    double v_fps;
    uint32_t a_ch, a_bits, a_rate;
    venc_t venc;
    uint32_t ae_ch, ae_bits, ae_rate, ae_bitrate;
    uint32_t standard, input, bandwidth, mode, frequency;
    prop_t *props;
    int nprops;
    int running, stop_request;
    int users;              /* its handle, a RUN thread and each STEP under way */
    pthread_t thread;
    uint64_t frame_no;
    uint64_t encoded;       /* frames encoded, for the GOP */
    uint8_t *stream, *decoded;
    struct net *net;
    struct file *file;      /* a recording played or written */
} device_t;

/* A handle on a recording or a connected network client delivers its samples instead of the pattern. */
typedef struct { ADDR data; uint32_t len, key; double t; } sample_t;
static int source_samples(device_t *d, sample_t *out, int max);
static void file_open(device_t *d);

#define MAX_DEV 256
static device_t *g_dev[MAX_DEV];
static uint32_t g_next_handle = 1;
static int g_full_range;
static pthread_mutex_t g_lock;

__attribute__((constructor)) static void init_lock(void)
{
    pthread_mutexattr_t a;
    pthread_mutexattr_init(&a);
    pthread_mutexattr_settype(&a, PTHREAD_MUTEX_RECURSIVE);
    pthread_mutex_init(&g_lock, &a);
}

static device_t *dev_get(uint32_t h)
{
    for (int i = 0; h && i < MAX_DEV; i++)
        if (g_dev[i] && g_dev[i]->handle == h) return g_dev[i];
    return NULL;
}

#define LOCK() pthread_mutex_lock(&g_lock)
#define UNLOCK() pthread_mutex_unlock(&g_lock)
#define LEAVE(rs) do { uint32_t r_ = (rs); UNLOCK(); return r_; } while (0)
#define ENTER(h) LOCK(); device_t *d = dev_get(h); if (!d) LEAVE(RS_INVALID_DEVICE)

static prop_t *prop_find(device_t *d, uint32_t kind, uint32_t sub, uint32_t prop, int create)
{
    for (int i = 0; i < d->nprops; i++)
        if (d->props[i].kind == kind && d->props[i].sub == sub && d->props[i].prop == prop) return &d->props[i];
    if (!create) return NULL;
    prop_t *grown = realloc(d->props, (d->nprops + 1) * sizeof(prop_t));
    if (!grown) return NULL;
    d->props = grown;
    prop_t *p = &d->props[d->nprops++];
    memset(p, 0, sizeof *p);
    p->kind = kind; p->sub = sub; p->prop = prop;
    return p;
}

/* Keeps a copy of n bytes (in low memory, for the callers with 32-bit addresses) under the property. */
static prop_t *pbytes(device_t *d, uint32_t kind, uint32_t sub, uint32_t prop, const void *bytes, uint32_t n)
{
    prop_t *p = prop_find(d, kind, sub, prop, 1);
    uint8_t *copy = p ? low_alloc(n + 1) : NULL;
    if (!copy) return NULL;
    if (n) memcpy(copy, bytes, n);
    low_free(p->bytes);
    p->bytes = copy;
    p->nbytes = n;
    return p;
}

static prop_t *ptext(device_t *d, uint32_t kind, uint32_t sub, uint32_t prop, const char *text)
{
    return pbytes(d, kind, sub, prop, text ? text : "", text ? (uint32_t)strlen(text) : 0);
}

static double pget(device_t *d, uint32_t kind, uint32_t sub, uint32_t prop)
{
    prop_t *p = prop_find(d, kind, sub, prop, 0);
    return p ? p->value : 0;
}

static uint32_t pset(device_t *d, uint32_t kind, uint32_t sub, uint32_t prop, double value)
{
    prop_t *p = prop_find(d, kind, sub, prop, 1);
    if (!p) return RS_GENERAL;
    p->value = value;
    return RS_OK;
}

/* ---- devices ---- */

/* The i-th name of a ';'-separated environment list; returns the count when i < 0. */
static int env_name(const char *var, int i, char *out, size_t cap)
{
    const char *s = getenv(var);
    int n = 0;
    while (s && *s) {
        const char *e = strchr(s, ';');
        size_t len = e ? (size_t)(e - s) : strlen(s);
        if (len) {
            if (n == i) { snprintf(out, cap, "%.*s", (int)len, s); return n; }
            n++;
        }
        s = e ? e + 1 : NULL;
    }
    return i < 0 ? n : -1;
}

API uint32_t AMESDK_SET_SYSTEM_CONFIGURATION(uint32_t range)
{
    g_full_range = range != 0;
    return RS_OK;
}

static char *g_device_list;

static uint32_t enumerate(ADDR *video, uint32_t *video_size, ADDR *venc, uint32_t *venc_size, ADDR *audio,
                          uint32_t *audio_size, ADDR *aenc, uint32_t *aenc_size)
{
    char name[1024];
    int n = env_name("AMESDK_DEVICES", -1, NULL, 0);
    size_t len = 1;
    for (int i = 0; i < n; i++) { env_name("AMESDK_DEVICES", i, name, sizeof name); len += strlen(name) + 1; }
    LOCK();
    low_free(g_device_list);
    char *list = g_device_list = low_alloc(len), *p = list;
    for (int i = 0; list && i < n; i++) {
        env_name("AMESDK_DEVICES", i, name, sizeof name);
        p = stpcpy(p, name) + 1;
    }
    UNLOCK();
    if (!list) return RS_GENERAL;
    *video = *audio = n ? A(list) : 0;
    *video_size = *audio_size = n;
    *venc = *aenc = 0;
    *venc_size = *aenc_size = 0;
    return RS_OK;
}

API uint32_t AMESDK_CAPTURE_DEVICE_NAME_ENUMERATION(ADDR *video, uint32_t *video_size, ADDR *venc, uint32_t *venc_size,
                                                    ADDR *audio, uint32_t *audio_size, ADDR *aenc, uint32_t *aenc_size)
{
    return enumerate(video, video_size, venc, venc_size, audio, audio_size, aenc, aenc_size);
}

API uint32_t AMESDK_CAPTURE_DEVICE_ENUMERATION(ADDR *video, uint32_t *video_size, ADDR *venc, uint32_t *venc_size,
                                               ADDR *audio, uint32_t *audio_size, ADDR *aenc, uint32_t *aenc_size)
{
    return enumerate(video, video_size, venc, venc_size, audio, audio_size, aenc, aenc_size);
}

static int g_soundcard_next;
static char *g_soundcard_name;

API uint32_t AMESDK_SOUNDCARD_ENUMERATION(char **name, uint32_t next)
{
    char found[1024];
    LOCK();
    if (!next) g_soundcard_next = 0;
    if (env_name("AMESDK_SOUNDCARDS", g_soundcard_next, found, sizeof found) < 0) LEAVE(RS_GENERAL);
    g_soundcard_next++;
    low_free(g_soundcard_name);
    g_soundcard_name = low_alloc(strlen(found) + 1);
    if (!g_soundcard_name) LEAVE(RS_GENERAL);
    strcpy(g_soundcard_name, found);
    if (name) *name = g_soundcard_name;
    LEAVE(RS_OK);
}

/* ---- capture ---- */

static uint32_t create(const char *name, uint32_t num, uint32_t type, const slot_t *slots)
{
    if (!name || !*name) return 0;
    LOCK();
    int i = 0;
    while (i < MAX_DEV && g_dev[i]) i++;
    device_t *d = i < MAX_DEV ? calloc(1, sizeof(device_t)) : NULL;
    if (!d) LEAVE(0);
    g_dev[i] = d;
    d->handle = g_next_handle++; d->users = 1;
    snprintf(d->name, sizeof d->name, "%s", name);
    d->num = num; d->type = type;
    memcpy(d->slot, slots, sizeof d->slot);
    d->v_cs = CS_YUY2; d->v_w = 640; d->v_h = 480; d->v_bits = 16; d->v_fps = 30;
    d->a_ch = 2; d->a_bits = 16; d->a_rate = 48000;
    d->standard = 1;   /* NTSC_M */
    file_open(d);
    LEAVE(d->handle);
}

#define SLOT(x) { .window = hDisplayWindow_##x, .cb = pBufferCB_##x, .user = pUserData_##x }
#define SLOT_EX(x) { .window = hDisplayWindow_##x, .cb = pBufferCB_##x, .overlay = bIsAllowOverlayRenderer_##x, \
                     .enhanced = bIsEnableEnhancedVideoRenderer_##x, .aspect = bIsMaintainAspectRatio_##x, .user = pUserData_##x }

API uint32_t AMESDK_CREATE(const char *name, uint32_t num, uint32_t type,
                           ADDR hDisplayWindow_A, buffer_cb pBufferCB_A, ADDR pUserData_A,
                           ADDR hDisplayWindow_B, buffer_cb pBufferCB_B, ADDR pUserData_B,
                           ADDR hDisplayWindow_C, buffer_cb pBufferCB_C, ADDR pUserData_C,
                           ADDR hDisplayWindow_D, buffer_cb pBufferCB_D, ADDR pUserData_D)
{
    slot_t slots[5] = { SLOT(A), SLOT(B), SLOT(C), SLOT(D) };
    return create(name, num, type, slots);
}

API uint32_t AMESDK_CREATE_EX(const char *name, uint32_t num, uint32_t type,
    ADDR hDisplayWindow_A, buffer_cb pBufferCB_A, uint32_t bIsAllowOverlayRenderer_A, uint32_t bIsEnableEnhancedVideoRenderer_A, uint32_t bIsMaintainAspectRatio_A, ADDR pUserData_A,
    ADDR hDisplayWindow_B, buffer_cb pBufferCB_B, uint32_t bIsAllowOverlayRenderer_B, uint32_t bIsEnableEnhancedVideoRenderer_B, uint32_t bIsMaintainAspectRatio_B, ADDR pUserData_B,
    ADDR hDisplayWindow_C, buffer_cb pBufferCB_C, uint32_t bIsAllowOverlayRenderer_C, uint32_t bIsEnableEnhancedVideoRenderer_C, uint32_t bIsMaintainAspectRatio_C, ADDR pUserData_C,
    ADDR hDisplayWindow_D, buffer_cb pBufferCB_D, uint32_t bIsAllowOverlayRenderer_D, uint32_t bIsEnableEnhancedVideoRenderer_D, uint32_t bIsMaintainAspectRatio_D, ADDR pUserData_D,
    ADDR hDisplayWindow_E, buffer_cb pBufferCB_E, uint32_t bIsAllowOverlayRenderer_E, uint32_t bIsEnableEnhancedVideoRenderer_E, uint32_t bIsMaintainAspectRatio_E, ADDR pUserData_E)
{
    slot_t slots[5] = { SLOT_EX(A), SLOT_EX(B), SLOT_EX(C), SLOT_EX(D), SLOT_EX(E) };
    return create(name, num, type, slots);
}

/* The pattern: eight colour bars that move one bar on with each frame. */
static void pattern(img_t *img, uint64_t frame_no)
{
    static const uint32_t bars[8] = { 0xFFFFFF, 0xFFFF00, 0x00FFFF, 0x00FF00, 0xFF00FF, 0xFF0000, 0x0000FF, 0x000000 };
    for (int y = 0; y < img->h; y++)
        for (int x = 0; x < img->w; x++) {
            uint32_t c = bars[((uint64_t)x * 8 / img->w + frame_no) % 8];
            uint8_t *p = img->px + 4 * ((size_t)y * img->w + x);
            p[0] = c >> 16; p[1] = c >> 8; p[2] = c; p[3] = 255;
        }
}

/* Makes slot s's next frame in the handle's format, with its sub-channel's zoom and mirror. */
static int make_frame(device_t *d, int s)
{
    slot_t *sl = &d->slot[s];
    size_t len = frame_size(d->v_cs, d->v_w, d->v_h);
    img_t img, zoomed;
    if (!len || !img_new(&img, d->v_w, d->v_h, 0)) return RS_NON_SUPPORT;
    pattern(&img, d->frame_no);
    double rate = pget(d, K_ZOOM_RATE, s, 0);
    if (rate > 1) {
        int w = (int)(img.w / rate), h = (int)(img.h / rate);
        int x = (int)pget(d, K_ZOOM_LEFT, s, 0), y = (int)pget(d, K_ZOOM_TOP, s, 0);
        if (w < 1) w = 1;
        if (h < 1) h = 1;
        if (x > img.w - w) x = img.w - w;
        if (y > img.h - h) y = img.h - h;
        if (img_scale(&img, x, y, w, h, &zoomed, img.w, img.h) == RS_OK) { img_free(&img); img = zoomed; }
    }
    img_mirror(&img, pget(d, K_MIRROR_H, s, 0) != 0, pget(d, K_MIRROR_V, s, 0) != 0);
    if (sl->frame_len != len) {
        low_free(sl->frame);
        sl->frame = low_alloc(len);
        sl->frame_len = sl->frame ? len : 0;
    }
    sl->frame_cs = d->v_cs; sl->frame_w = d->v_w; sl->frame_h = d->v_h;
    int rs = sl->frame ? img_write(&img, d->v_cs, sl->frame, 0, g_full_range) : RS_GENERAL;
    img_free(&img);
    return rs;
}

/* Makes a frame (or takes the source's samples) for every slot with a callback and calls the
 * callbacks, outside the lock, until one destroys the handle; returns whether the handle is left. */
static int deliver(device_t *d)
{
    static __thread struct { buffer_cb cb; ADDR user; sample_t s; } calls[5 * 64];
    sample_t samples[64];
    int n = 0;
    LOCK();
    int ns = source_samples(d, samples, 64);
    for (int s = 0; s < 5; s++) {
        if (!d->slot[s].cb) continue;
        for (int i = 0; i < ns; i++) {
            calls[n].cb = d->slot[s].cb; calls[n].user = d->slot[s].user; calls[n++].s = samples[i];
        }
        if (ns >= 0 || make_frame(d, s) != RS_OK) continue;
        sample_t f = { A(d->slot[s].frame), (uint32_t)d->slot[s].frame_len, 1, d->v_fps > 0 ? d->frame_no / d->v_fps : 0 };
        calls[n].cb = d->slot[s].cb; calls[n].user = d->slot[s].user; calls[n++].s = f;
    }
    d->frame_no++;
    UNLOCK();
    for (int i = 0; i < n && d->handle; i++) calls[i].cb(calls[i].s.t, calls[i].s.data, calls[i].s.len, calls[i].s.key, calls[i].user);
    return d->handle != 0;
}

static void dev_release(device_t *d);

static void *run_thread(void *arg)
{
    device_t *d = arg;
    struct timespec start, now;
    clock_gettime(CLOCK_MONOTONIC, &start);
    for (uint64_t k = 0;; k++) {
        LOCK();
        int stop = d->stop_request;
        double period = 1.0 / (d->v_fps > 0 ? d->v_fps : 30);
        UNLOCK();
        if (stop) break;
        clock_gettime(CLOCK_MONOTONIC, &now);
        double wait = k * period - ((now.tv_sec - start.tv_sec) + (now.tv_nsec - start.tv_nsec) / 1e9);
        if (wait > 0) {
            struct timespec ts = { (time_t)wait, (long)((wait - (time_t)wait) * 1e9) };
            nanosleep(&ts, NULL);
            k--;       /* look at the stop request again before the frame is due */
            continue;
        }
        deliver(d);
    }
    LOCK();
    dev_release(d);
    return NULL;
}

/* Stops the delivery thread; the lock is held once on entry and on return. */
static void halt(device_t *d)
{
    if (!d->running) return;
    d->stop_request = 1;
    pthread_t t = d->thread;
    d->running = 0;
    UNLOCK();
    if (!pthread_equal(t, pthread_self())) pthread_join(t, NULL); else pthread_detach(t);
    LOCK();
}

API uint32_t AMESDK_RUN(uint32_t h)
{
    ENTER(h);
    if (d->running) LEAVE(RS_OK);
    d->stop_request = 0;
    if (pthread_create(&d->thread, NULL, run_thread, d)) LEAVE(RS_GENERAL);
    d->running = 1; d->users++;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_PAUSE(uint32_t h)
{
    ENTER(h);
    halt(d);
    LEAVE(RS_OK);
}

API uint32_t AMESDK_STOP(uint32_t h)
{
    ENTER(h);
    halt(d);
    d->frame_no = 0;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_STEP(uint32_t h, uint32_t steps)
{
    ENTER(h);
    d->users++;
    UNLOCK();
    for (uint32_t i = 0; i < steps && deliver(d); i++) {}
    LOCK();
    dev_release(d);
    return RS_OK;
}

static void net_free(device_t *d, struct leave *leave);
static void file_close(device_t *d);

/* Drops a use of a device and frees it after the last; the lock is held on entry and released on return. */
static void dev_release(device_t *d)
{
    struct leave leave = { 0 };
    if (!--d->users) {
        net_free(d, &leave);
        file_close(d);
        low_free(d->stream);
        low_free(d->decoded);
        for (int s = 0; s < 5; s++) low_free(d->slot[s].frame);
        for (int i = 0; i < d->nprops; i++) low_free(d->props[i].bytes);
        free(d->props);
        free(d);
    }
    UNLOCK();
    if (leave.cb) leave.cb(0, leave.user, 0x7F000001, leave.data);
}

API uint32_t AMESDK_DESTROY(uint32_t h)
{
    ENTER(h);
    halt(d);
    for (int i = 0; i < MAX_DEV; i++)
        if (g_dev[i] == d) g_dev[i] = NULL;
    d->handle = 0;          /* delivery stops when the callback under way returns */
    dev_release(d);
    return RS_OK;
}

/* ---- input and format ---- */

#define GETTER(fn, field) API uint32_t fn(uint32_t h, uint32_t *out) { ENTER(h); *out = d->field; LEAVE(RS_OK); }
#define SETTER(fn, field) API uint32_t fn(uint32_t h, uint32_t in) { ENTER(h); d->field = in; LEAVE(RS_OK); }
GETTER(AMESDK_AUTO_STANDARD_DETECTION, standard)
GETTER(AMESDK_GET_STANDARD, standard)
SETTER(AMESDK_SET_STANDARD, standard)
GETTER(AMESDK_GET_INPUT, input)
SETTER(AMESDK_SET_INPUT, input)

API uint32_t AMESDK_GET_VIDEO_FORMAT(uint32_t h, uint32_t *cs, uint32_t *w, uint32_t *hh, uint32_t *bits, double *fps)
{
    ENTER(h);
    *cs = d->v_cs; *w = d->v_w; *hh = d->v_h; *bits = d->v_bits; *fps = d->v_fps;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_SET_VIDEO_FORMAT(uint32_t h, uint32_t cs, uint32_t w, uint32_t hh, uint32_t bits, double fps)
{
    ENTER(h);
    if (cs == CS_H264) LEAVE(RS_NON_SUPPORT);
    if (!frame_size(cs, w, hh) || fps <= 0) LEAVE(RS_INVALID_PARAMETER);
    d->v_cs = cs; d->v_w = w; d->v_h = hh; d->v_bits = bits; d->v_fps = fps;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_GET_AUDIO_FORMAT(uint32_t h, uint32_t *ch, uint32_t *bits, uint32_t *rate)
{
    ENTER(h);
    *ch = d->a_ch; *bits = d->a_bits; *rate = d->a_rate;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_SET_AUDIO_FORMAT(uint32_t h, uint32_t ch, uint32_t bits, uint32_t rate)
{
    ENTER(h);
    d->a_ch = ch; d->a_bits = bits; d->a_rate = rate;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_GET_VIDEO_ENCODER_FORMAT(uint32_t h, uint32_t *cs, uint32_t *w, uint32_t *hh, uint32_t *bits, double *fps,
                                             uint32_t *mode, uint32_t *bitrate, uint32_t *quality, uint32_t *gop,
                                             uint32_t *interlace, uint32_t *aspect, uint32_t *complexity)
{
    ENTER(h);
    venc_t *e = &d->venc;
    *cs = e->cs; *w = e->w; *hh = e->h; *bits = e->bits; *fps = e->fps; *mode = e->mode; *bitrate = e->bitrate;
    *quality = e->quality; *gop = e->gop; *interlace = e->interlace; *aspect = e->aspect; *complexity = e->complexity;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_SET_VIDEO_ENCODER_FORMAT(uint32_t h, uint32_t cs, uint32_t w, uint32_t hh, uint32_t bits, double fps,
                                             uint32_t mode, uint32_t bitrate, uint32_t quality, uint32_t gop,
                                             uint32_t interlace, uint32_t aspect, uint32_t complexity)
{
    ENTER(h);
    venc_t *e = &d->venc;
    e->cs = cs; e->w = w; e->h = hh; e->bits = bits; e->fps = fps; e->mode = mode; e->bitrate = bitrate;
    e->quality = quality; e->gop = gop; e->interlace = interlace; e->aspect = aspect; e->complexity = complexity;
    LEAVE(RS_OK);
}

#define VENC_FIELDS(X) X(cs) X(w) X(h) X(bits) X(fps) X(profile) X(level) X(entropy) X(mode) X(bitrate) X(quality) \
    X(gop) X(interlace) X(bframes) X(slices) X(layers) X(scenecut) X(mbbrc) X(extbrc) X(minqp) X(maxqp) X(vbvmax) \
    X(vbvbuf) X(cbrvar) X(aspect) X(complexity)
#define OUT_PARAM(f) , __typeof__(((venc_t *)0)->f) *f
#define IN_PARAM(f) , __typeof__(((venc_t *)0)->f) f
#define COPY_OUT(f) *f = d->venc.f;
#define COPY_IN(f) d->venc.f = f;

API uint32_t AMESDK_GET_FORMAT_EX(uint32_t hdev VENC_FIELDS(OUT_PARAM))
{
    ENTER(hdev);
    VENC_FIELDS(COPY_OUT)
    LEAVE(RS_OK);
}

API uint32_t AMESDK_SET_FORMAT_EX(uint32_t hdev VENC_FIELDS(IN_PARAM))
{
    ENTER(hdev);
    VENC_FIELDS(COPY_IN)
    LEAVE(RS_OK);
}

API uint32_t AMESDK_GET_AUDIO_ENCODER_FORMAT(uint32_t h, uint32_t *ch, uint32_t *bits, uint32_t *rate, uint32_t *bitrate)
{
    ENTER(h);
    *ch = d->ae_ch; *bits = d->ae_bits; *rate = d->ae_rate; *bitrate = d->ae_bitrate;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_SET_AUDIO_ENCODER_FORMAT(uint32_t h, uint32_t ch, uint32_t bits, uint32_t rate, uint32_t bitrate)
{
    ENTER(h);
    d->ae_ch = ch; d->ae_bits = bits; d->ae_rate = rate; d->ae_bitrate = bitrate;
    LEAVE(RS_OK);
}

/* Settings kept per sub-channel. */
#define SUB_GET(fn, kind) API uint32_t fn(uint32_t h, uint32_t *out, uint32_t sub) \
    { ENTER(h); *out = (uint32_t)pget(d, kind, sub, 0); LEAVE(RS_OK); }
#define SUB_SET(fn, kind) API uint32_t fn(uint32_t h, uint32_t in, uint32_t sub) \
    { ENTER(h); LEAVE(pset(d, kind, sub, 0, in)); }
SUB_GET(AMESDK_GET_DEINTERLACE, K_DEINTERLACE)
SUB_SET(AMESDK_SET_DEINTERLACE, K_DEINTERLACE)
SUB_GET(AMESDK_GET_DOUBLE_FRAMERATE, K_DOUBLE_FPS)
SUB_SET(AMESDK_SET_DOUBLE_FRAMERATE, K_DOUBLE_FPS)
SUB_GET(AMESDK_GET_DOWNSAMPLE_SCALE, K_DOWNSAMPLE)
SUB_SET(AMESDK_SET_DOWNSAMPLE_SCALE, K_DOWNSAMPLE)
SUB_GET(AMESDK_GET_AUDIO_SOUND_RENDERER, K_SOUND)
SUB_SET(AMESDK_SET_AUDIO_SOUND_RENDERER, K_SOUND)
SUB_GET(AMESDK_GET_VOLUME, K_VOLUME)
SUB_SET(AMESDK_SET_VOLUME, K_VOLUME)

API uint32_t AMESDK_GET_MIRROR(uint32_t h, uint32_t *horizontal, uint32_t *vertical, uint32_t sub)
{
    ENTER(h);
    *horizontal = (uint32_t)pget(d, K_MIRROR_H, sub, 0);
    *vertical = (uint32_t)pget(d, K_MIRROR_V, sub, 0);
    LEAVE(RS_OK);
}

API uint32_t AMESDK_SET_MIRROR(uint32_t h, uint32_t horizontal, uint32_t vertical, uint32_t sub)
{
    ENTER(h);
    LEAVE(pset(d, K_MIRROR_H, sub, 0, horizontal) | pset(d, K_MIRROR_V, sub, 0, vertical));
}

API uint32_t AMESDK_GET_REGION_DISPLAY(uint32_t h, uint32_t *x, uint32_t *y, uint32_t *w, uint32_t *hh, uint32_t sub)
{
    ENTER(h);
    *x = (uint32_t)pget(d, K_CROP_X, sub, 0); *y = (uint32_t)pget(d, K_CROP_Y, sub, 0);
    *w = (uint32_t)pget(d, K_CROP_W, sub, 0); *hh = (uint32_t)pget(d, K_CROP_H, sub, 0);
    LEAVE(RS_OK);
}

API uint32_t AMESDK_SET_REGION_DISPLAY(uint32_t h, uint32_t x, uint32_t y, uint32_t w, uint32_t hh, uint32_t sub)
{
    ENTER(h);
    LEAVE(pset(d, K_CROP_X, sub, 0, x) | pset(d, K_CROP_Y, sub, 0, y) | pset(d, K_CROP_W, sub, 0, w) | pset(d, K_CROP_H, sub, 0, hh));
}

API uint32_t AMESDK_OTHER_ZOOM(uint32_t h, uint32_t left, uint32_t top, double rate, uint32_t sub)
{
    ENTER(h);
    if (rate <= 0) LEAVE(RS_INVALID_PARAMETER);
    LEAVE(pset(d, K_ZOOM_LEFT, sub, 0, left) | pset(d, K_ZOOM_TOP, sub, 0, top) | pset(d, K_ZOOM_RATE, sub, 0, rate));
}

API uint32_t AMESDK_OTHER_REFRESH_DISPLAY_WINDOW(uint32_t h, uint32_t sub)
{
    ENTER(h);
    LEAVE(RS_OK);
}

/* ---- tuner and signal ---- */

GETTER(AMESDK_GET_BANDWIDTH, bandwidth)
SETTER(AMESDK_SET_BANDWIDTH, bandwidth)
GETTER(AMESDK_GET_MODE, mode)
SETTER(AMESDK_SET_MODE, mode)
GETTER(AMESDK_GET_FREQUENCY, frequency)
SETTER(AMESDK_SET_FREQUENCY, frequency)

API uint32_t AMESDK_GET_STRENGTH(uint32_t h, uint32_t *out) { ENTER(h); *out = d->running ? 100 : 0; LEAVE(RS_OK); }
API uint32_t AMESDK_GET_QUALITY(uint32_t h, uint32_t *out) { ENTER(h); *out = d->running ? 100 : 0; LEAVE(RS_OK); }
API uint32_t AMESDK_GET_LOCK(uint32_t h, uint32_t *out) { ENTER(h); *out = d->running; LEAVE(RS_OK); }
API uint32_t AMESDK_GET_SIGNAL_LOCK(uint32_t h, uint32_t *out) { ENTER(h); *out = d->running; LEAVE(RS_OK); }

API uint32_t AMESDK_GET_PRESENT(uint32_t h, uint32_t *out)
{
    ENTER(h);
    char name[1024];
    *out = 0;
    for (int i = 0; env_name("AMESDK_DEVICES", i, name, sizeof name) >= 0; i++)
        if (!strcmp(name, d->name)) *out = 1;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_GET_FPS(uint32_t h, uint32_t *out, uint32_t sub)
{
    ENTER(h);
    *out = d->running ? (uint32_t)lround(d->v_fps) : 0;
    LEAVE(RS_OK);
}

/* ---- device properties ---- */

#define PROP_GET(fn, kind) API uint32_t fn(uint32_t h, uint32_t prop, uint32_t *out, uint32_t sub) \
    { ENTER(h); *out = (uint32_t)pget(d, kind, sub, prop); LEAVE(RS_OK); }
#define PROP_SET(fn, kind) API uint32_t fn(uint32_t h, uint32_t prop, uint32_t in, uint32_t sub) \
    { ENTER(h); LEAVE(pset(d, kind, sub, prop, in)); }
PROP_GET(AMESDK_GET_CAMERACONTROL_PROPERTY, K_CAMERA)
PROP_SET(AMESDK_SET_CAMERACONTROL_PROPERTY, K_CAMERA)
PROP_GET(AMESDK_GET_VIDEOPROCAMP_PROPERTY, K_PROCAMP)
PROP_SET(AMESDK_SET_VIDEOPROCAMP_PROPERTY, K_PROCAMP)

API uint32_t AMESDK_GET_VIDEOPROCAMP_PROPERTY_PAGE(uint32_t h, ADDR parent, uint32_t sub)
{
    ENTER(h);
    LEAVE(RS_OK);
}

API uint32_t AMESDK_GET_VIDEOCOMPRESSION_PROPERTY(uint32_t h, uint32_t prop, uint32_t *out) { ENTER(h); *out = (uint32_t)pget(d, K_COMPRESSION, 0, prop); LEAVE(RS_OK); }
API uint32_t AMESDK_SET_VIDEOCOMPRESSION_PROPERTY(uint32_t h, uint32_t prop, uint32_t in) { ENTER(h); LEAVE(pset(d, K_COMPRESSION, 0, prop, in)); }
API uint32_t AMESDK_GET_CUSTOM_PROPERTY(uint32_t h, uint32_t prop, uint32_t *out) { ENTER(h); *out = (uint32_t)pget(d, K_CUSTOM, 0, prop); LEAVE(RS_OK); }
API uint32_t AMESDK_SET_CUSTOM_PROPERTY(uint32_t h, uint32_t prop, uint32_t in) { ENTER(h); LEAVE(pset(d, K_CUSTOM, 0, prop, in)); }

API uint32_t AMESDK_GET_CUSTOM_PROPERTY_EX(uint32_t h, uint32_t prop, ADDR value, uint32_t nbytes)
{
    ENTER(h);
    if (!value) LEAVE(RS_INVALID_PARAMETER);
    prop_t *p = prop_find(d, K_CUSTOM_EX, 0, prop, 0);
    uint32_t n = p ? (p->nbytes < nbytes ? p->nbytes : nbytes) : 0;
    memset(P(value), 0, nbytes);
    if (n) memcpy(P(value), p->bytes, n);
    LEAVE(RS_OK);
}

API uint32_t AMESDK_SET_CUSTOM_PROPERTY_EX(uint32_t h, uint32_t prop, ADDR value, uint32_t nbytes)
{
    ENTER(h);
    if (!value && nbytes) LEAVE(RS_INVALID_PARAMETER);
    LEAVE(pbytes(d, K_CUSTOM_EX, 0, prop, P(value), nbytes) ? RS_OK : RS_GENERAL);
}

/* ---- snapshots ---- */

/* Encodes the crop of a frame, scaled to the destination size, to the file and the stream buffer given. */
static uint32_t snapshot(const uint8_t *frame, uint32_t cs, uint32_t w, uint32_t h, uint32_t cx, uint32_t cy,
                         uint32_t cw, uint32_t ch, uint32_t dw, uint32_t dh, int jpg, uint32_t quality,
                         const char *path, ADDR stream, uint32_t *stream_size)
{
    img_t img, scaled;
    uint8_t *data;
    size_t len;
    int to_file = path && *path, to_stream = stream && stream_size;
    if (!to_file && !to_stream) return RS_INVALID_PARAMETER;
    uint32_t rs = img_read(&img, cs, frame, w, h, 0);
    if (rs) return rs;
    if (!cw || !ch) { cx = cy = 0; cw = w; ch = h; }
    rs = img_scale(&img, cx, cy, cw, ch, &scaled, dw ? dw : cw, dh ? dh : ch);
    img_free(&img);
    if (rs) return rs;
    rs = img_encode(&scaled, jpg, quality, g_full_range, &data, &len);
    img_free(&scaled);
    if (rs) return rs;
    if (to_file) rs = write_file(path, data, len);
    if (!rs && to_stream) {
        if (*stream_size < len) rs = RS_NEED_MORE_DATA;
        else memcpy(P(stream), data, len);
        *stream_size = (uint32_t)len;
    }
    free(data);
    return rs;
}

static uint32_t device_snapshot(uint32_t h, const char *path, int jpg, uint32_t quality, uint32_t sub)
{
    ENTER(h);
    if (sub >= 5 || !path || !*path) LEAVE(RS_INVALID_PARAMETER);
    slot_t *sl = &d->slot[sub];
    if (!sl->frame) {
        uint32_t rs = make_frame(d, sub);
        if (rs) LEAVE(rs);
    }
    LEAVE(snapshot(sl->frame, sl->frame_cs, sl->frame_w, sl->frame_h, 0, 0, 0, 0, 0, 0, jpg, quality, path, 0, NULL));
}

API uint32_t AMESDK_OTHER_SNAPSHOT_BMP(uint32_t h, const char *path, uint32_t sub)
{
    return device_snapshot(h, path, 0, 0, sub);
}

API uint32_t AMESDK_OTHER_SNAPSHOT_JPG(uint32_t h, const char *path, uint32_t quality, uint32_t sub)
{
    return device_snapshot(h, path, 1, quality, sub);
}

#define FRAME_SNAPSHOT(...) { ENTER(h); LEAVE(frame ? snapshot(P(frame), cs, w, hh, __VA_ARGS__) : RS_INVALID_PARAMETER); }

API uint32_t AMESDK_OTHER_SNAPSHOT_BMP_EX_FRAME(uint32_t h, const char *path, ADDR frame, uint32_t cs, uint32_t w,
                                               uint32_t hh, uint32_t bits, int async)
FRAME_SNAPSHOT(0, 0, 0, 0, 0, 0, 0, 0, path, 0, NULL)

API uint32_t AMESDK_OTHER_SNAPSHOT_BMP_EX_CROP(uint32_t h, const char *path, ADDR frame, uint32_t cs, uint32_t w,
                                              uint32_t hh, uint32_t bits, uint32_t cx, uint32_t cy, uint32_t cw,
                                              uint32_t ch, uint32_t dw, uint32_t dh, int async, ADDR stream,
                                              uint32_t *stream_size)
FRAME_SNAPSHOT(cx, cy, cw, ch, dw, dh, 0, 0, path, stream, stream_size)

API uint32_t AMESDK_OTHER_SNAPSHOT_JPG_EX_FRAME(uint32_t h, const char *path, ADDR frame, uint32_t cs, uint32_t w,
                                               uint32_t hh, uint32_t bits, uint32_t quality, int async)
FRAME_SNAPSHOT(0, 0, 0, 0, 0, 0, 1, quality, path, 0, NULL)

API uint32_t AMESDK_OTHER_SNAPSHOT_JPG_EX_CROP(uint32_t h, const char *path, ADDR frame, uint32_t cs, uint32_t w,
                                              uint32_t hh, uint32_t bits, uint32_t cx, uint32_t cy, uint32_t cw,
                                              uint32_t ch, uint32_t dw, uint32_t dh, uint32_t quality, int async,
                                              ADDR stream, uint32_t *stream_size)
FRAME_SNAPSHOT(cx, cy, cw, ch, dw, dh, 1, quality, path, stream, stream_size)

API uint32_t AMESDK_OTHER_SNAPSHOT_JPG_EX_STREAM(uint32_t h, ADDR stream, uint32_t *stream_size, ADDR frame, uint32_t cs,
                                                uint32_t w, uint32_t hh, uint32_t bits, uint32_t quality, int async)
FRAME_SNAPSHOT(0, 0, 0, 0, 0, 0, 1, quality, NULL, stream, stream_size)

/* ---- frame utilities ---- */

/* Converts (and scales, when the sizes differ) a frame, mirrors it and sets the alpha byte when >= 0. */
static uint32_t convert(uint32_t from, uint32_t to, uint32_t cxo, uint32_t cyo, uint32_t cwo, uint32_t cxe,
                        uint32_t cye, uint32_t cwe, ADDR out, ADDR in, int alpha, uint32_t hmirror, uint32_t vmirror)
{
    img_t img, scaled;
    if (!out) return RS_INVALID_PARAMETER;
    uint32_t rs = img_read(&img, from, P(in), cxo, cyo, cwo);
    if (rs) return rs;
    if ((cxe && cxe != cxo) || (cye && cye != cyo)) {
        rs = img_scale(&img, 0, 0, img.w, img.h, &scaled, cxe ? cxe : cxo, cye ? cye : cyo);
        img_free(&img);
        if (rs) return rs;
        img = scaled;
    }
    img_mirror(&img, hmirror, vmirror);
    if (alpha >= 0)
        for (size_t i = 0; i < (size_t)img.w * img.h; i++) img.px[4 * i + 3] = (uint8_t)alpha;
    rs = img_write(&img, to, P(out), cwe, g_full_range);
    img_free(&img);
    return rs;
}

#define SIZES uint32_t cxo, uint32_t cyo, uint32_t cwo, uint32_t cxe, uint32_t cye, uint32_t cwe, ADDR out, ADDR in
#define CONVERT_ALPHA(fn, from, to) API uint32_t fn(SIZES, uint8_t alpha, uint32_t hm, uint32_t vm) \
    { return convert(from, to, cxo, cyo, cwo, cxe, cye, cwe, out, in, alpha, hm, vm); }
#define CONVERT(fn, from, to) API uint32_t fn(SIZES, uint32_t hm, uint32_t vm) \
    { return convert(from, to, cxo, cyo, cwo, cxe, cye, cwe, out, in, -1, hm, vm); }
CONVERT_ALPHA(COLORSPACE_YUY2_TO_RGB32_MMX, CS_YUY2, CS_RGB32)
CONVERT_ALPHA(COLORSPACE_YUY2_TO_BGR32_MMX, CS_YUY2, CS_BGR32)
CONVERT_ALPHA(COLORSPACE_UYVY_TO_RGB32_MMX, CS_UYVY, CS_RGB32)
CONVERT_ALPHA(COLORSPACE_UYVY_TO_BGR32_MMX, CS_UYVY, CS_BGR32)
CONVERT_ALPHA(COLORSPACE_YV12_TO_RGB32_MMX, CS_YV12, CS_RGB32)
CONVERT_ALPHA(COLORSPACE_YV12_TO_BGR32_MMX, CS_YV12, CS_BGR32)
CONVERT(COLORSPACE_YUY2_TO_RGB24_MMX, CS_YUY2, CS_RGB24)
CONVERT(COLORSPACE_YUY2_TO_BGR24_MMX, CS_YUY2, CS_BGR24)
CONVERT(COLORSPACE_UYVY_TO_RGB24_MMX, CS_UYVY, CS_RGB24)
CONVERT(COLORSPACE_UYVY_TO_BGR24_MMX, CS_UYVY, CS_BGR24)
CONVERT(COLORSPACE_YV12_TO_RGB24_MMX, CS_YV12, CS_RGB24)
CONVERT(COLORSPACE_YV12_TO_BGR24_MMX, CS_YV12, CS_BGR24)
CONVERT(COLORSPACE_YUY2_TO_YV12_MMX, CS_YUY2, CS_YV12)
CONVERT(COLORSPACE_YV12_TO_YUY2_MMX, CS_YV12, CS_YUY2)

API uint32_t RESIZE_MMX(uint32_t cs, SIZES, uint32_t method)
{
    return cxe && cye ? convert(cs, cs, cxo, cyo, cwo, cxe, cye, cwe, out, in, -1, 0, 0) : RS_INVALID_PARAMETER;
}

API uint32_t ROTATE_BOUNDARY_MMX(uint32_t cxo, uint32_t cyo, uint32_t *cxe, uint32_t *cye, double angle)
{
    double a = angle * M_PI / 180, c = fabs(cos(a)), s = fabs(sin(a));
    *cxe = (uint32_t)ceil(cxo * c + cyo * s - 1e-6);
    *cye = (uint32_t)ceil(cxo * s + cyo * c - 1e-6);
    return RS_OK;
}

/* Turns the source clockwise (on screen) about its centre into the destination's centre. */
API uint32_t ROTATE_MMX(uint32_t cs, SIZES, double angle, uint32_t method, ADDR out_temp, ADDR in_temp, uint32_t clear)
{
    img_t src, dst;
    uint32_t rs = img_read(&src, cs, P(in), cxo, cyo, cwo);
    if (rs) return rs;
    if (!out || !cxe || !cye) rs = RS_INVALID_PARAMETER;
    else if (clear) {
        if (img_new(&dst, cxe, cye, src.yuv)) img_fill(&dst, 0x000000, g_full_range); else rs = RS_INVALID_PARAMETER;
    } else rs = img_read(&dst, cs, P(out), cxe, cye, cwe);
    if (rs) { img_free(&src); return rs; }
    img_domain(&dst, src.yuv, g_full_range);
    double a = angle * M_PI / 180, c = cos(a), s = sin(a);
    for (uint32_t y = 0; y < cye; y++)
        for (uint32_t x = 0; x < cxe; x++) {
            double dx = x + 0.5 - cxe / 2.0, dy = y + 0.5 - cye / 2.0;
            double sx = floor(c * dx + s * dy + cxo / 2.0 + 1e-9), sy = floor(-s * dx + c * dy + cyo / 2.0 + 1e-9);
            if (sx >= 0 && sy >= 0 && sx < cxo && sy < cyo)
                memcpy(dst.px + 4 * ((size_t)y * cxe + x), src.px + 4 * ((size_t)sy * cxo + (size_t)sx), 4);
        }
    rs = img_write(&dst, cs, P(out), cwe, g_full_range);
    img_free(&src);
    img_free(&dst);
    return rs;
}

API uint32_t AMESDK_OTHER_GET_AUDIO_BUFFER_VOLUME_DB(ADDR buffer, uint32_t len, uint32_t channels, uint32_t bits,
                                                     uint32_t frequency, uint32_t ch, double *db)
{
    uint32_t bytes = bits / 8, frame = bytes * channels;
    if (!buffer || !db || ch >= channels || bytes < 1 || bytes > 4) return RS_INVALID_PARAMETER;
    double sum = 0, full = ldexp(1, bits - 1);
    uint32_t n = len / frame;
    for (uint32_t i = 0; i < n; i++) {
        const uint8_t *q = P(buffer) + (size_t)i * frame + ch * bytes;
        int32_t v;
        if (bytes == 1) v = q[0] - 128;
        else {
            uint32_t u = 0;
            for (uint32_t b = 0; b < bytes; b++) u |= (uint32_t)q[b] << (8 * b + 8 * (4 - bytes));
            v = (int32_t)u >> (8 * (4 - bytes));
        }
        sum += (double)v * v;
    }
    double rms = n ? sqrt(sum / n) / full : 0;
    *db = rms > 0 ? 20 * log10(rms) : -100;
    return RS_OK;
}

API uint32_t AMESDK_DI_DEINTERLACE_METHOD(uint32_t h, uint32_t type)
{
    ENTER(h);
    LEAVE(pset(d, K_DI_METHOD, 0, 0, type));
}

/* Blends each line with the next (method 0), or doubles the even lines, in one plane. */
static void deinterlace_plane(uint8_t *p, size_t row_bytes, uint32_t rows, int blend)
{
    for (uint32_t y = blend ? 0 : 1; y + (blend ? 1 : 0) < rows; y += blend ? 1 : 2)
        for (size_t i = 0; i < row_bytes; i++) {
            uint8_t *q = p + y * row_bytes + i;
            *q = blend ? (uint8_t)((q[0] + q[row_bytes] + 1) / 2) : q[-(ptrdiff_t)row_bytes];
        }
}

API uint32_t AMESDK_DI_DEINTERLACE(uint32_t h, ADDR frame, uint32_t size)
{
    ENTER(h);
    size_t need = frame_size(d->v_cs, d->v_w, d->v_h);
    if (!frame || size < need) LEAVE(RS_INVALID_PARAMETER);
    int blend = pget(d, K_DI_METHOD, 0, 0) == 0;
    if (d->v_cs == CS_YV12 || d->v_cs == CS_I420) {
        size_t cw = (d->v_w + 1) / 2, chh = (d->v_h + 1) / 2;
        deinterlace_plane(P(frame), d->v_w, d->v_h, blend);
        deinterlace_plane(P(frame) + (size_t)d->v_w * d->v_h, cw, chh, blend);
        deinterlace_plane(P(frame) + (size_t)d->v_w * d->v_h + cw * chh, cw, chh, blend);
    } else deinterlace_plane(P(frame), need / d->v_h, d->v_h, blend);
    LEAVE(RS_OK);
}

/* ---- codec ---- */

/* The stand-in codec (not H.264): a header, then the cropped frame's bytes. */
#define CODEC_MARKER 0x43445453u   /* "SDTC" */
#pragma pack(push, 1)
typedef struct { uint32_t marker, cs, w, h; uint64_t ts; uint32_t key, layer; } codec_header_t;
#pragma pack(pop)

static uint32_t encode(device_t *d, ADDR src, uint32_t cs, uint32_t w, uint32_t h, uint32_t pitch, uint32_t cx,
                       uint32_t cy, uint32_t cw, uint32_t ch, uint32_t force, uint64_t ts, ADDR *out, uint32_t *size,
                       uint32_t *key)
{
    img_t img, crop;
    if (!src || !out || !size) return RS_INVALID_PARAMETER;
    uint32_t rs = img_read(&img, cs, P(src), w, h, pitch);
    if (rs) return rs;
    if (!cw || !ch) { cx = cy = 0; cw = w; ch = h; }
    rs = img_scale(&img, cx, cy, cw, ch, &crop, cw, ch);
    img_free(&img);
    if (rs) return rs;
    size_t len = frame_size(cs, cw, ch);
    uint8_t *stream = low_alloc(sizeof(codec_header_t) + len);
    if (!stream) { img_free(&crop); return RS_GENERAL; }
    codec_header_t hd = { CODEC_MARKER, cs, cw, ch, ts, 0, 0 };
    hd.key = d->encoded == 0 || (d->venc.gop && d->encoded % d->venc.gop == 0) || force;
    memcpy(stream, &hd, sizeof hd);
    rs = img_write(&crop, cs, stream + sizeof hd, 0, g_full_range);
    img_free(&crop);
    if (rs) { low_free(stream); return rs; }
    d->encoded++;
    low_free(d->stream);
    d->stream = stream;
    *out = A(stream);
    *size = (uint32_t)(sizeof hd + len);
    if (key) *key = hd.key;
    return RS_OK;
}

API uint32_t AMESDK_CODEC_ENCODE_EX(uint32_t h, ADDR src, uint32_t cs, uint32_t w, uint32_t hh, uint32_t pitch, uint32_t cx,
                                    uint32_t cy, uint32_t cw, uint32_t ch, ADDR *out, uint32_t *size, uint32_t *key,
                                    uint32_t force, uint32_t qp, uint64_t ts)
{
    ENTER(h);
    LEAVE(encode(d, src, cs, w, hh, pitch, cx, cy, cw, ch, force, ts, out, size, key));
}

/* The stand-in codec keeps frames in order, so a stream's presentation and decode times are its frame's. */
API uint32_t AMESDK_CODEC_ENCODE_FRAME(uint32_t h, ADDR src, uint32_t cs, uint32_t w, uint32_t hh, ADDR *out,
                                       uint32_t *size, uint32_t *key, uint32_t force, uint64_t ts, uint64_t *out_pts,
                                       uint64_t *out_dts)
{
    ENTER(h);
    if (out_pts) *out_pts = ts;
    if (out_dts) *out_dts = ts;
    LEAVE(encode(d, src, cs, w, hh, 0, 0, 0, 0, 0, force, ts, out, size, key));
}

/* Encodes a frame in the handle's video format, such as one its callback received. */
API uint32_t AMESDK_CODEC_ENCODE_BUFFER(uint32_t h, ADDR src, uint32_t len, ADDR *out, uint32_t *size, uint64_t ts,
                                        uint64_t *out_ts)
{
    ENTER(h);
    if (len < frame_size(d->v_cs, d->v_w, d->v_h)) LEAVE(RS_INVALID_PARAMETER);
    if (out_ts) *out_ts = ts;
    LEAVE(encode(d, src, d->v_cs, d->v_w, d->v_h, 0, 0, 0, 0, 0, 0, ts, out, size, NULL));
}

/* The header of a stand-in stream, or NULL when the bytes are not one. */
static const codec_header_t *parse(ADDR stream, uint32_t len)
{
    const codec_header_t *hd = (const codec_header_t *)P(stream);
    if (!stream || len < sizeof *hd || hd->marker != CODEC_MARKER) return NULL;
    return len - sizeof *hd == frame_size(hd->cs, hd->w, hd->h) ? hd : NULL;
}

API uint32_t AMESDK_CODEC_DECODE(uint32_t h, ADDR stream, uint32_t len, uint32_t key)
{
    ENTER(h);
    const codec_header_t *hd = parse(stream, len);
    if (!hd) LEAVE(RS_INVALID_PARAMETER);
    uint8_t *frame = low_alloc(len - sizeof *hd);
    if (!frame) LEAVE(RS_GENERAL);
    memcpy(frame, hd + 1, len - sizeof *hd);
    low_free(d->decoded);
    d->decoded = frame;
    slot_t a = d->slot[0];
    UNLOCK();
    if (a.cb) a.cb((double)hd->ts, A(frame), len - sizeof *hd, hd->key, a.user);
    return RS_OK;
}

API uint32_t AMESDK_CODEC_DECODE_EX(uint32_t h, ADDR stream, uint32_t len, uint32_t key, ADDR dst, uint32_t *dst_size)
{
    ENTER(h);
    const codec_header_t *hd = parse(stream, len);
    if (!hd || !dst_size) LEAVE(RS_INVALID_PARAMETER);
    uint32_t need = len - sizeof *hd, have = *dst_size;
    *dst_size = need;
    if (have < need || !dst) LEAVE(RS_NEED_MORE_DATA);
    memcpy(P(dst), hd + 1, need);
    LEAVE(RS_OK);
}

API uint32_t AMESDK_CODEC_IS_HARDWARE_ACCELERATION_SUPPORT(uint32_t type)
{
    return type == 0 ? RS_OK : RS_NON_SUPPORT;
}

API uint32_t AMESDK_CODEC_GET_LAYER_ID(ADDR stream, uint32_t len, uint32_t *layer)
{
    const codec_header_t *hd = parse(stream, len);
    if (!hd || !layer) return RS_INVALID_PARAMETER;
    *layer = hd->layer;
    return RS_OK;
}

/* ---- network streaming, servers and clients meeting inside the process ---- */

#define MAX_STREAMS 16
#define QUEUE 64
typedef struct { uint8_t *data; uint32_t len, key; uint64_t ts, seq; } nbuf_t;
typedef struct { nbuf_t buf[QUEUE]; int count; uint64_t bytes; } queue_t;

typedef struct net {
    uint16_t port;                 /* non-zero: this handle serves */
    queue_t video[MAX_STREAMS], audio[MAX_STREAMS];
    uint64_t next_seq;
    session_cb join, leave;
    set_property_cb set;
    get_property_cb get;
    ADDR cb_data;
    uint32_t server;               /* a client: the server joined, or 0 */
    uint64_t delivered_seq;
    uint8_t *copies[QUEUE];        /* a client's last delivered buffers */
    char *property, *value;        /* a client's last property name and value */
} net_t;

static net_t *net_of(device_t *d)
{
    if (!d->net) d->net = calloc(1, sizeof(net_t));
    return d->net;
}

/* The URL's user name and port, for a handle created on a URL such as rtsp://user@host:port/session. */
static int parse_url(const char *url, char *user, size_t cap, uint16_t *port)
{
    const char *p = strstr(url, "://");
    if (!p) return 0;
    p += 3;
    const char *slash = strchr(p, '/'), *at = strchr(p, '@');
    if (!slash) slash = p + strlen(p);
    *user = 0;
    if (at && at < slash) {
        size_t n = strcspn(p, ":@");
        snprintf(user, cap, "%.*s", (int)n, p);
        p = at + 1;
    }
    const char *colon = memchr(p, ':', slash - p);
    *port = colon ? (uint16_t)atoi(colon + 1) : 554;
    return 1;
}

static device_t *server_of(device_t *d)
{
    device_t *s = d->net ? dev_get(d->net->server) : NULL;
    return s && s->net && s->net->port ? s : NULL;
}

static void net_free(device_t *d, struct leave *leave)
{
    net_t *n = d->net;
    device_t *server = server_of(d);
    if (!n) return;
    if (server && server->net->leave) {
        leave->cb = server->net->leave;
        leave->data = server->net->cb_data;
        uint16_t port;
        parse_url(d->name, leave->user, sizeof leave->user, &port);
    }
    for (int s = 0; s < MAX_STREAMS; s++) {
        for (int i = 0; i < n->video[s].count; i++) low_free(n->video[s].buf[i].data);
        for (int i = 0; i < n->audio[s].count; i++) low_free(n->audio[s].buf[i].data);
    }
    for (int i = 0; i < QUEUE; i++) low_free(n->copies[i]);
    low_free(n->property);
    low_free(n->value);
    free(n);
}

/* Pending buffers of the server's video stream 0 for a connected client; -1 when the handle has no
 * source. The client keeps copies until its next delivery. */
static int network_samples(device_t *d, sample_t *out, int max)
{
    device_t *server = server_of(d);
    if (!server) return -1;
    queue_t *q = &server->net->video[0];
    int n = 0;
    for (int i = 0; i < q->count && n < max; i++) {
        nbuf_t *b = &q->buf[i];
        if (b->seq < d->net->delivered_seq) continue;
        low_free(d->net->copies[n]);
        d->net->copies[n] = low_alloc(b->len + 1);
        if (!d->net->copies[n]) break;
        memcpy(d->net->copies[n], b->data, b->len);
        sample_t smp = { A(d->net->copies[n]), b->len, b->key, (double)b->ts };
        out[n++] = smp;
        d->net->delivered_seq = b->seq + 1;
    }
    return n;
}

static int file_samples(device_t *d, sample_t *out, int max);

static int source_samples(device_t *d, sample_t *out, int max)
{
    int n = network_samples(d, out, max);
    return n >= 0 ? n : file_samples(d, out, max);
}

static uint32_t enqueue(device_t *d, int audio, uint32_t stream, ADDR buffer, uint32_t len, uint32_t key, uint64_t ts)
{
    net_t *n = net_of(d);
    if (!n || stream >= MAX_STREAMS || (!buffer && len)) return RS_INVALID_PARAMETER;
    queue_t *q = audio ? &n->audio[stream] : &n->video[stream];
    if (q->count == QUEUE) {
        q->bytes -= q->buf[0].len;
        low_free(q->buf[0].data);
        memmove(q->buf, q->buf + 1, (QUEUE - 1) * sizeof(nbuf_t));
        q->count--;
    }
    nbuf_t *b = &q->buf[q->count];
    b->data = low_alloc(len + 1);
    if (!b->data) return RS_GENERAL;
    memcpy(b->data, P(buffer), len);
    b->len = len; b->key = key; b->ts = ts; b->seq = n->next_seq++;
    q->count++;
    q->bytes += len;
    return RS_OK;
}


API uint32_t AMESDK_NETWORK_SET_VIDEO_STREAM_FORMAT(uint32_t h, uint32_t stream, uint32_t cs, uint32_t w, uint32_t hh,
                                                    uint32_t bits, double fps, uint32_t bandwidth, uint32_t udp_port,
                                                    uint32_t multicast, uint32_t low_latency)
{
    ENTER(h);
    if (stream >= MAX_STREAMS) LEAVE(RS_INVALID_PARAMETER);
    double v[] = { cs, w, hh, bits, fps, bandwidth, udp_port, multicast, low_latency };
    for (uint32_t i = 0; i < sizeof v / sizeof *v; i++) pset(d, K_NET_VIDEO, stream, i, v[i]);
    LEAVE(RS_OK);
}

API uint32_t AMESDK_NETWORK_SET_AUDIO_STREAM_FORMAT(uint32_t h, uint32_t stream, uint32_t type, uint32_t ch, uint32_t bits,
                                                    uint32_t rate, uint32_t bandwidth, uint32_t udp_port,
                                                    uint32_t multicast, uint32_t low_latency)
{
    ENTER(h);
    if (stream >= MAX_STREAMS) LEAVE(RS_INVALID_PARAMETER);
    double v[] = { type, ch, bits, rate, bandwidth, udp_port, multicast, low_latency };
    for (uint32_t i = 0; i < sizeof v / sizeof *v; i++) pset(d, K_NET_AUDIO, stream, i, v[i]);
    LEAVE(RS_OK);
}

API uint32_t AMESDK_NETWORK_SET_VIDEO_STREAM_BUFFER(uint32_t h, uint32_t stream, ADDR buffer, uint32_t len, uint32_t key,
                                                    int64_t delay, uint64_t ts)
{
    ENTER(h);
    LEAVE(enqueue(d, 0, stream, buffer, len, key, ts));
}

API uint32_t AMESDK_NETWORK_SET_VIDEO_STREAM_BUFFER_EX(uint32_t h, uint32_t stream, ADDR buffer, uint32_t len, uint32_t key,
                                                       int64_t delay, uint64_t pts, uint64_t dts)
{
    ENTER(h);
    LEAVE(enqueue(d, 0, stream, buffer, len, key, pts));
}

API uint32_t AMESDK_NETWORK_SET_AUDIO_STREAM_BUFFER(uint32_t h, uint32_t stream, ADDR buffer, uint32_t len, int64_t delay,
                                                    uint64_t ts)
{
    ENTER(h);
    LEAVE(enqueue(d, 1, stream, buffer, len, 1, ts));
}

API uint32_t AMESDK_NETWORK_SET_AUDIO_STREAM_BUFFER_EX(uint32_t h, uint32_t stream, uint32_t track, ADDR buffer,
                                                       uint32_t len, int64_t delay, uint64_t ts)
{
    ENTER(h);
    LEAVE(enqueue(d, 1, stream, buffer, len, 1, ts));
}

/* A media buffer (video and audio together) joins the stream's video queue. */
API uint32_t AMESDK_NETWORK_SET_MEDIA_STREAM_BUFFER(uint32_t h, uint32_t stream, ADDR buffer, uint32_t len, int64_t delay,
                                                    uint64_t ts)
{
    ENTER(h);
    LEAVE(enqueue(d, 0, stream, buffer, len, 1, ts));
}

static uint32_t statistics(uint32_t h, int audio, uint32_t stream, uint32_t *bytes, uint32_t *frames, uint32_t *clients)
{
    ENTER(h);
    net_t *n = net_of(d);
    if (!n || stream >= MAX_STREAMS) LEAVE(RS_INVALID_PARAMETER);
    queue_t *q = audio ? &n->audio[stream] : &n->video[stream];
    *bytes = (uint32_t)q->bytes;
    *frames = q->count;
    *clients = 0;
    for (int i = 0; i < MAX_DEV; i++)
        if (g_dev[i] && g_dev[i]->net && g_dev[i]->net->server == h) (*clients)++;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_NETWORK_GET_VIDEO_STREAM_STATISTICS(uint32_t h, uint32_t stream, uint32_t *bytes, uint32_t *frames,
                                                        uint32_t *clients)
{
    return statistics(h, 0, stream, bytes, frames, clients);
}

API uint32_t AMESDK_NETWORK_GET_AUDIO_STREAM_STATISTICS(uint32_t h, uint32_t stream, uint32_t *bytes, uint32_t *frames,
                                                        uint32_t *clients)
{
    return statistics(h, 1, stream, bytes, frames, clients);
}

API uint32_t AMESDK_NETWORK_GET_SESSION_NAME(uint32_t h, uint32_t stream, char **name)
{
    ENTER(h);
    prop_t *p = prop_find(d, K_NET_SESSION, stream, 0, 0);
    if (stream >= MAX_STREAMS || !name) LEAVE(RS_INVALID_PARAMETER);
    if (!p) p = ptext(d, K_NET_SESSION, stream, 0, "");
    if (!p) LEAVE(RS_GENERAL);
    *name = (char *)p->bytes;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_NETWORK_SET_SESSION_NAME(uint32_t h, uint32_t stream, const char *name)
{
    ENTER(h);
    if (stream >= MAX_STREAMS || !name) LEAVE(RS_INVALID_PARAMETER);
    LEAVE(ptext(d, K_NET_SESSION, stream, 0, name) ? RS_OK : RS_GENERAL);
}

enum { TEXT_ADAPTER, TEXT_SERVER_NAME, TEXT_USER, TEXT_PASSWORD, TEXT_ROOT_FOLDER, TEXT_SUB_FOLDER };

API uint32_t AMESDK_NETWORK_SET_STREAMING_ADAPTER(uint32_t h, const char *adapter)
{
    ENTER(h);
    LEAVE(ptext(d, K_NET_TEXT, 0, TEXT_ADAPTER, adapter) ? RS_OK : RS_GENERAL);
}

API uint32_t AMESDK_NETWORK_SET_SERVER_NAME(uint32_t h, const char *name)
{
    ENTER(h);
    LEAVE(ptext(d, K_NET_TEXT, 0, TEXT_SERVER_NAME, name) ? RS_OK : RS_GENERAL);
}

API uint32_t AMESDK_NETWORK_SET_USER_ACCOUNT(uint32_t h, const char *user, const char *password)
{
    ENTER(h);
    LEAVE(ptext(d, K_NET_TEXT, 0, TEXT_USER, user) && ptext(d, K_NET_TEXT, 0, TEXT_PASSWORD, password) ? RS_OK : RS_GENERAL);
}

API uint32_t AMESDK_NETWORK_SET_STREAMING_FOLDER(uint32_t h, const char *root, const char *sub, uint32_t duration,
                                                 uint32_t resume, uint32_t playlist)
{
    ENTER(h);
    if (!ptext(d, K_NET_TEXT, 0, TEXT_ROOT_FOLDER, root) || !ptext(d, K_NET_TEXT, 0, TEXT_SUB_FOLDER, sub)) LEAVE(RS_GENERAL);
    LEAVE(pset(d, K_NET_FOLDER, 0, 0, duration) | pset(d, K_NET_FOLDER, 0, 1, resume) | pset(d, K_NET_FOLDER, 0, 2, playlist));
}

API uint32_t AMESDK_NETWORK_SET_STREAMING_PORT(uint32_t h, uint16_t port, uint32_t reclamation, uint16_t http_port)
{
    ENTER(h);
    net_t *n = net_of(d);
    if (!n) LEAVE(RS_GENERAL);
    n->port = port;
    LEAVE(pset(d, K_NET_PORT, 0, 0, reclamation) | pset(d, K_NET_PORT, 0, 1, http_port));
}

API uint32_t AMESDK_NETWORK_SET_PID(uint32_t h, uint32_t service, uint32_t network, uint32_t ts, uint32_t pmt,
                                    uint32_t video, uint32_t audio, uint32_t video_codec, uint32_t audio_codec)
{
    ENTER(h);
    uint32_t v[] = { service, network, ts, pmt, video, audio, video_codec, audio_codec }, rs = RS_OK;
    for (uint32_t i = 0; i < 8; i++) rs |= pset(d, K_NET_PID, 0, i, v[i]);
    LEAVE(rs);
}

API uint32_t AMESDK_NETWORK_SET_CALLBACK(uint32_t h, session_cb join, session_cb leave, set_property_cb set,
                                         get_property_cb get, ADDR data)
{
    ENTER(h);
    net_t *n = net_of(d);
    if (!n) LEAVE(RS_GENERAL);
    n->join = join; n->leave = leave; n->set = set; n->get = get; n->cb_data = data;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_NETWORK_CONNECT_STREAMING_SERVER(uint32_t h, uint32_t protocol, uint32_t udp_port,
                                                     uint32_t low_latency, uint32_t analyze, uint32_t probe)
{
    char user[256];
    uint16_t port;
    ENTER(h);
    device_t *server = NULL;
    net_t *n = net_of(d);
    if (n && parse_url(d->name, user, sizeof user, &port))
        for (int i = 0; i < MAX_DEV && !server; i++)
            if (g_dev[i] && g_dev[i] != d && g_dev[i]->net && g_dev[i]->net->port == port) server = g_dev[i];
    if (!server) LEAVE(RS_CONNECT_FAIL);
    n->server = server->handle;
    n->delivered_seq = 0;
    session_cb join = server->net->join;
    ADDR data = server->net->cb_data;
    UNLOCK();
    if (join) join(0, user, 0x7F000001, data);
    return RS_OK;
}

/* A custom property of a server's own table, kept as "name\0value". */
static prop_t *custom_find(device_t *d, const char *name)
{
    for (int i = 0; i < d->nprops; i++)
        if (d->props[i].kind == K_NET_CUSTOM && !strcmp((char *)d->props[i].bytes, name)) return &d->props[i];
    return NULL;
}

/* The server whose callbacks or table a handle's custom properties reach: a client's server, or the
 * handle itself; NULL for a client that has joined none. */
static device_t *property_owner(device_t *d)
{
    char user[256];
    uint16_t port;
    return parse_url(d->name, user, sizeof user, &port) ? server_of(d) : d;
}

API uint32_t AMESDK_NETWORK_SET_CUSTOM_PROPERTY(uint32_t h, const char *property, const char *value)
{
    ENTER(h);
    device_t *owner = property_owner(d);
    if (!property || !value) LEAVE(RS_INVALID_PARAMETER);
    if (!owner) LEAVE(RS_CONNECT_FAIL);
    if (owner != d && owner->net->set) {
        set_property_cb set = owner->net->set;
        ADDR data = owner->net->cb_data;
        UNLOCK();
        set(0, property, value, data);
        return RS_OK;
    }
    size_t n = strlen(property), m = strlen(value);
    char *pair = malloc(n + m + 2);
    prop_t *p = custom_find(owner, property);
    if (!pair) LEAVE(RS_GENERAL);
    memcpy(pair, property, n + 1);
    memcpy(pair + n + 1, value, m + 1);
    p = p ? pbytes(owner, K_NET_CUSTOM, 0, p->prop, pair, (uint32_t)(n + m + 2))
          : pbytes(owner, K_NET_CUSTOM, 0, owner->nprops, pair, (uint32_t)(n + m + 2));
    free(pair);
    LEAVE(p ? RS_OK : RS_GENERAL);
}

API uint32_t AMESDK_NETWORK_GET_CUSTOM_PROPERTY(uint32_t h, const char *property, char **value)
{
    ENTER(h);
    device_t *owner = property_owner(d);
    net_t *n = net_of(d);
    char *got = NULL;
    const char *answer = "";
    if (!property || !value || !n) LEAVE(RS_INVALID_PARAMETER);
    if (!owner) LEAVE(RS_CONNECT_FAIL);
    if (owner != d && owner->net->get) {
        get_property_cb get = owner->net->get;
        ADDR data = owner->net->cb_data;
        char *name = low_alloc(strlen(property) + 1);
        if (!name) LEAVE(RS_GENERAL);
        low_free(n->property);
        n->property = strcpy(name, property);
        UNLOCK();
        got = get(0, A(name), data);
        LOCK();
        if (got) answer = got;
    } else {
        prop_t *p = custom_find(owner, property);
        if (p) answer = (char *)p->bytes + strlen((char *)p->bytes) + 1;
    }
    low_free(n->value);
    n->value = low_alloc(strlen(answer) + 1);
    if (n->value) strcpy(n->value, answer);
    free(got);
    *value = n->value;
    LEAVE(n->value ? RS_OK : RS_GENERAL);
}

/* ---- recordings ---- */

/* The stand-in's own container: a header, then records (kind, track, timestamp, key flag, length, and
 * that many bytes). A sample's bytes start with its section (audio) or its section, motion, GPS and
 * position data (video). */
#define REC_MAGIC "SDREC01"
enum { R_VFMT = 1, R_AFMT, R_VIDEO, R_AUDIO, R_META };
typedef struct { uint32_t start_sample, stop_sample; uint64_t start_ts, stop_ts; uint32_t number; } section_t;
typedef struct { uint32_t start_sample, stop_sample; uint64_t start_ts, stop_ts; uint8_t strength; } motion_t;
typedef struct { uint32_t start_sample, stop_sample; uint64_t start_ts, stop_ts; double lon, lat, speed, angle; uint32_t valid; } gps_t;
typedef struct { uint32_t start_sample, stop_sample; uint64_t start_ts, stop_ts; } pos_t;
typedef struct { section_t section; motion_t motion; gps_t gps; pos_t pos; } vextra_t;
typedef struct { uint32_t cs, w, h, bits; double fps; uint32_t flags, reserved; } vfmt_t;
typedef struct { uint32_t type, ch, bits, rate; } afmt_t;
typedef struct { char magic[8]; uint32_t whole, reserved; } file_head_t;
typedef struct { uint32_t kind, track; uint64_t ts; uint32_t key, len; } rec_head_t;
typedef struct { rec_head_t h; uint8_t *bytes; } record_t;

typedef struct {
    record_t *r;
    int n, torn, whole;
    long good_end;             /* the offset after the last whole record */
} recording_t;

static size_t extra_size(uint32_t kind)
{
    return kind == R_VIDEO ? sizeof(vextra_t) : kind == R_AUDIO ? sizeof(section_t) : 0;
}

static void rec_free(recording_t *m)
{
    for (int i = 0; i < m->n; i++) free(m->r[i].bytes);
    free(m->r);
    memset(m, 0, sizeof *m);
}

static record_t *rec_add(recording_t *m, uint32_t kind, uint32_t track, uint64_t ts, uint32_t key,
                         const void *extra, const void *data, uint32_t len)
{
    size_t x = extra_size(kind);
    record_t *grown = realloc(m->r, (m->n + 1) * sizeof(record_t));
    if (!grown) return NULL;
    m->r = grown;
    record_t *r = &m->r[m->n];
    r->bytes = calloc(1, x + len + 1);
    if (!r->bytes) return NULL;
    if (x && extra) memcpy(r->bytes, extra, x);
    if (len) memcpy(r->bytes + x, data, len);
    rec_head_t h = { kind, track, ts, key, (uint32_t)(x + len) };
    r->h = h;
    m->n++;
    return r;
}

/* Reads a recording; GENERAL when the file can't be read or isn't one. A torn last record is left out. */
static uint32_t rec_load(const char *path, recording_t *m)
{
    file_head_t fh;
    rec_head_t h;
    memset(m, 0, sizeof *m);
    FILE *f = path ? fopen(path, "rb") : NULL;
    if (!f) return RS_GENERAL;
    if (fread(&fh, sizeof fh, 1, f) != 1 || memcmp(fh.magic, REC_MAGIC, 8)) { fclose(f); return RS_GENERAL; }
    m->whole = fh.whole;
    m->good_end = sizeof fh;
    size_t got;
    while ((got = fread(&h, 1, sizeof h, f)) > 0) {
        uint8_t *bytes = got == sizeof h ? calloc(1, h.len + 1) : NULL;
        if (!bytes || fread(bytes, 1, h.len, f) != h.len) { free(bytes); m->torn = 1; break; }
        record_t *grown = realloc(m->r, (m->n + 1) * sizeof(record_t));
        if (!grown) { free(bytes); break; }
        m->r = grown;
        m->r[m->n].h = h;
        m->r[m->n++].bytes = bytes;
        m->good_end = ftell(f);
    }
    fclose(f);
    return RS_OK;
}

static int rec_put(FILE *f, const record_t *r)
{
    return fwrite(&r->h, sizeof r->h, 1, f) == 1 && fwrite(r->bytes, 1, r->h.len, f) == r->h.len;
}

static void set_whole(FILE *f, uint32_t whole)
{
    fflush(f);
    fseek(f, offsetof(file_head_t, whole), SEEK_SET);
    fwrite(&whole, sizeof whole, 1, f);
    fseek(f, 0, SEEK_END);
    fflush(f);
}

static FILE *rec_create(const char *path)
{
    file_head_t fh = { REC_MAGIC, 0, 0 };
    FILE *f = path && *path ? fopen(path, "w+b") : NULL;
    if (f && fwrite(&fh, sizeof fh, 1, f) != 1) { fclose(f); f = NULL; }
    return f;
}

/* Writes a whole recording. */
static uint32_t rec_save(const char *path, const recording_t *m)
{
    FILE *f = rec_create(path);
    int ok = f != NULL;
    for (int i = 0; ok && i < m->n; i++) ok = rec_put(f, &m->r[i]);
    if (f) { set_whole(f, 1); ok &= fclose(f) == 0; }
    return ok ? RS_OK : RS_GENERAL;
}

static record_t *nth(recording_t *m, uint32_t kind, uint32_t track, uint32_t n)
{
    for (int i = 0; i < m->n; i++)
        if (m->r[i].h.kind == kind && m->r[i].h.track == track && n-- == 0) return &m->r[i];
    return NULL;
}

static uint32_t count(recording_t *m, uint32_t kind, uint32_t track)
{
    uint32_t n = 0;
    for (int i = 0; i < m->n; i++) n += m->r[i].h.kind == kind && m->r[i].h.track == track;
    return n;
}

/* The latest format record of a track. */
static const void *format(recording_t *m, uint32_t kind, uint32_t track)
{
    const void *f = NULL;
    for (int i = 0; i < m->n; i++)
        if (m->r[i].h.kind == kind && m->r[i].h.track == track) f = m->r[i].bytes;
    return f;
}

/* First and last timestamps of the samples of a kind (0 for all kinds). */
static int span(recording_t *m, uint32_t kind, uint64_t *first, uint64_t *last)
{
    int any = 0;
    for (int i = 0; i < m->n; i++) {
        record_t *r = &m->r[i];
        if (r->h.kind < R_VIDEO || (kind && r->h.kind != kind)) continue;
        if (!any || r->h.ts < *first) *first = r->h.ts;
        if (!any || r->h.ts > *last) *last = r->h.ts;
        any = 1;
    }
    if (!any) *first = *last = 0;
    return any;
}

typedef struct file {
    recording_t m;
    FILE *out;               /* a recording being written */
    uint32_t id, cur, skip;
    double rate;
    uint8_t *map, *sample;   /* the last map and the last delivered sample */
} file_t;

static uint32_t g_next_file_id = 1;

/* Opens the handle's name for playback when it is a recording. */
static void file_open(device_t *d)
{
    recording_t m;
    if (strstr(d->name, "://") || rec_load(d->name, &m) != RS_OK) return;
    d->file = calloc(1, sizeof(file_t));
    if (!d->file) { rec_free(&m); return; }
    d->file->m = m;
    d->file->id = g_next_file_id++;
    d->file->rate = 1;
}

static void file_close(device_t *d)
{
    file_t *f = d->file;
    if (!f) return;
    if (f->out) { set_whole(f->out, 1); fclose(f->out); }
    rec_free(&f->m);
    low_free(f->map);
    low_free(f->sample);
    free(f);
}

/* The recording a handle writes: its name is a file path, created at the first write. */
static file_t *writer(device_t *d)
{
    if (d->file) return d->file->out ? d->file : NULL;
    if (!strchr(d->name, '/') && !strchr(d->name, '\\')) return NULL;
    FILE *out = rec_create(d->name);
    d->file = out ? calloc(1, sizeof(file_t)) : NULL;
    if (!d->file) { if (out) fclose(out); return NULL; }
    d->file->out = out;
    d->file->id = g_next_file_id++;
    d->file->rate = 1;
    return d->file;
}

static uint32_t file_write(file_t *f, uint32_t kind, uint32_t track, uint64_t ts, uint32_t key, const void *extra,
                           const void *data, uint32_t len)
{
    if (!f) return RS_NON_SUPPORT;
    if (!data && len) return RS_INVALID_PARAMETER;
    record_t *r = rec_add(&f->m, kind, track, ts, key, extra, data, len);
    if (!r) return RS_GENERAL;
    if (f->m.whole) { set_whole(f->out, 0); f->m.whole = 0; }
    return rec_put(f->out, r) ? RS_OK : RS_GENERAL;
}

#define WRITER() file_t *f = writer(d); if (!f) LEAVE(RS_NON_SUPPORT)
#define READER() file_t *f = d->file; if (!f) LEAVE(RS_NON_SUPPORT)

static uint32_t set_video_format(uint32_t h, uint32_t track, uint32_t cs, uint32_t w, uint32_t hh, uint32_t bits, double fps, uint32_t flags)
{
    ENTER(h);
    WRITER();
    vfmt_t v = { cs, w, hh, bits, fps, flags, 0 };
    LEAVE(file_write(f, R_VFMT, track, 0, 0, NULL, &v, sizeof v));
}

static uint32_t get_video_format(uint32_t h, uint32_t track, uint32_t *cs, uint32_t *w, uint32_t *hh, uint32_t *bits, double *fps, uint32_t *flags)
{
    ENTER(h);
    READER();
    const vfmt_t *v = format(&f->m, R_VFMT, track);
    if (!v) LEAVE(RS_INVALID_PARAMETER);
    *cs = v->cs; *w = v->w; *hh = v->h; *bits = v->bits; *fps = v->fps; *flags = v->flags;
    LEAVE(RS_OK);
}

static uint32_t set_audio_format(uint32_t h, uint32_t track, uint32_t type, uint32_t ch, uint32_t bits, uint32_t rate)
{
    ENTER(h);
    WRITER();
    afmt_t a = { type, ch, bits, rate };
    LEAVE(file_write(f, R_AFMT, track, 0, 0, NULL, &a, sizeof a));
}

static uint32_t get_audio_format(uint32_t h, uint32_t track, uint32_t *type, uint32_t *ch, uint32_t *bits, uint32_t *rate)
{
    ENTER(h);
    READER();
    const afmt_t *a = format(&f->m, R_AFMT, track);
    if (!a) LEAVE(RS_INVALID_PARAMETER);
    *type = a->type; *ch = a->ch; *bits = a->bits; *rate = a->rate;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_FILE_SET_VIDEO_STREAM_FORMAT(uint32_t h, uint32_t cs, uint32_t w, uint32_t hh, uint32_t bits, double fps, uint32_t flags)
{ return set_video_format(h, 0, cs, w, hh, bits, fps, flags); }
API uint32_t AMESDK_FILE_SET_VIDEO_STREAM_FORMAT_EX(uint32_t h, uint32_t track, uint32_t cs, uint32_t w, uint32_t hh, uint32_t bits, double fps, uint32_t flags)
{ return set_video_format(h, track, cs, w, hh, bits, fps, flags); }
API uint32_t AMESDK_FILE_GET_VIDEO_STREAM_FORMAT(uint32_t h, uint32_t *cs, uint32_t *w, uint32_t *hh, uint32_t *bits, double *fps, uint32_t *flags)
{ return get_video_format(h, 0, cs, w, hh, bits, fps, flags); }
API uint32_t AMESDK_FILE_GET_VIDEO_STREAM_FORMAT_EX(uint32_t h, uint32_t track, uint32_t *cs, uint32_t *w, uint32_t *hh, uint32_t *bits, double *fps, uint32_t *flags)
{ return get_video_format(h, track, cs, w, hh, bits, fps, flags); }
API uint32_t AMESDK_FILE_SET_AUDIO_STREAM_FORMAT(uint32_t h, uint32_t type, uint32_t ch, uint32_t bits, uint32_t rate)
{ return set_audio_format(h, 0, type, ch, bits, rate); }
API uint32_t AMESDK_FILE_SET_AUDIO_STREAM_FORMAT_EX(uint32_t h, uint32_t track, uint32_t type, uint32_t ch, uint32_t bits, uint32_t rate)
{ return set_audio_format(h, track, type, ch, bits, rate); }
API uint32_t AMESDK_FILE_GET_AUDIO_STREAM_FORMAT(uint32_t h, uint32_t *type, uint32_t *ch, uint32_t *bits, uint32_t *rate)
{ return get_audio_format(h, 0, type, ch, bits, rate); }
API uint32_t AMESDK_FILE_GET_AUDIO_STREAM_FORMAT_EX(uint32_t h, uint32_t track, uint32_t *type, uint32_t *ch, uint32_t *bits, uint32_t *rate)
{ return get_audio_format(h, track, type, ch, bits, rate); }

API uint32_t AMESDK_FILE_SET_VIDEO_STREAM_BUFFER(uint32_t h, ADDR buffer, uint32_t len, uint32_t key, int64_t delay, uint64_t ts,
                                                 const section_t *section, const motion_t *motion, const gps_t *gps, const pos_t *pos)
{
    ENTER(h);
    WRITER();
    vextra_t x;
    memset(&x, 0, sizeof x);
    if (section) x.section = *section;
    if (motion) x.motion = *motion;
    if (gps) x.gps = *gps;
    if (pos) x.pos = *pos;
    LEAVE(file_write(f, R_VIDEO, 0, ts, key, &x, P(buffer), len));
}

API uint32_t AMESDK_FILE_SET_VIDEO_STREAM_BUFFER_EX(uint32_t h, uint32_t track, ADDR buffer, uint32_t len, uint32_t key,
                                                    int64_t delay, uint64_t pts, uint64_t dts)
{
    ENTER(h);
    WRITER();
    LEAVE(file_write(f, R_VIDEO, track, pts, key, NULL, P(buffer), len));
}

API uint32_t AMESDK_FILE_SET_AUDIO_STREAM_BUFFER(uint32_t h, ADDR buffer, uint32_t len, int64_t delay, uint64_t ts, const section_t *section)
{
    ENTER(h);
    WRITER();
    LEAVE(file_write(f, R_AUDIO, 0, ts, 1, section, P(buffer), len));
}

API uint32_t AMESDK_FILE_SET_AUDIO_STREAM_BUFFER_EX(uint32_t h, uint32_t track, ADDR buffer, uint32_t len, int64_t delay,
                                                    uint64_t ts, const section_t *section)
{
    ENTER(h);
    WRITER();
    LEAVE(file_write(f, R_AUDIO, track, ts, 1, section, P(buffer), len));
}

API uint32_t AMESDK_FILE_SET_METADATA(uint32_t h, ADDR buffer, uint32_t len, int64_t delay, uint64_t ts)
{
    ENTER(h);
    WRITER();
    LEAVE(file_write(f, R_META, 0, ts, 0, NULL, P(buffer), len));
}

API uint32_t AMESDK_FILE_FLUSH(uint32_t h)
{
    ENTER(h);
    WRITER();
    set_whole(f->out, 1);
    f->m.whole = 1;
    LEAVE(RS_OK);
}

/* Copies sample n's bytes (after its section, motion, GPS and position data) into the caller's buffer. */
static uint32_t get_buffer(uint32_t h, uint32_t kind, uint32_t track, uint32_t n, ADDR buffer, uint32_t *size, uint64_t *ts, uint32_t *key)
{
    ENTER(h);
    READER();
    record_t *r = nth(&f->m, kind, track, n);
    if (!r) LEAVE(RS_INVALID_PARAMETER);
    if (ts) *ts = r->h.ts;
    if (key) *key = r->h.key;
    if (!size) LEAVE(RS_OK);
    uint32_t len = r->h.len - (uint32_t)extra_size(kind), have = *size;
    *size = len;
    if (have < len || !buffer) LEAVE(RS_NEED_MORE_DATA);
    memcpy(P(buffer), r->bytes + extra_size(kind), len);
    LEAVE(RS_OK);
}

API uint32_t AMESDK_FILE_GET_VIDEO_STREAM_BUFFER(uint32_t h, uint32_t n, ADDR buffer, uint32_t *size)
{ return get_buffer(h, R_VIDEO, 0, n, buffer, size, NULL, NULL); }
API uint32_t AMESDK_FILE_GET_VIDEO_STREAM_BUFFER_EX(uint32_t h, uint32_t track, uint32_t n, ADDR buffer, uint32_t *size)
{ return get_buffer(h, R_VIDEO, track, n, buffer, size, NULL, NULL); }
API uint32_t AMESDK_FILE_GET_AUDIO_STREAM_BUFFER(uint32_t h, uint32_t n, ADDR buffer, uint32_t *size)
{ return get_buffer(h, R_AUDIO, 0, n, buffer, size, NULL, NULL); }
API uint32_t AMESDK_FILE_GET_AUDIO_STREAM_BUFFER_EX(uint32_t h, uint32_t track, uint32_t n, ADDR buffer, uint32_t *size)
{ return get_buffer(h, R_AUDIO, track, n, buffer, size, NULL, NULL); }
API uint32_t AMESDK_FILE_GET_VIDEO_STREAM_DATA(uint32_t h, uint32_t n, uint64_t *ts, uint32_t *key)
{ return get_buffer(h, R_VIDEO, 0, n, 0, NULL, ts, key); }
API uint32_t AMESDK_FILE_GET_VIDEO_STREAM_DATA_EX(uint32_t h, uint32_t track, uint32_t n, uint64_t *ts, uint32_t *key)
{ return get_buffer(h, R_VIDEO, track, n, 0, NULL, ts, key); }
API uint32_t AMESDK_FILE_GET_AUDIO_STREAM_DATA(uint32_t h, uint32_t n, uint64_t *ts)
{ return get_buffer(h, R_AUDIO, 0, n, 0, NULL, ts, NULL); }
API uint32_t AMESDK_FILE_GET_AUDIO_STREAM_DATA_EX(uint32_t h, uint32_t track, uint32_t n, uint64_t *ts)
{ return get_buffer(h, R_AUDIO, track, n, 0, NULL, ts, NULL); }
API uint32_t AMESDK_FILE_GET_METADATA(uint32_t h, uint32_t n, ADDR buffer, uint32_t *size, uint64_t *ts)
{ return get_buffer(h, R_META, 0, n, buffer, size, ts, NULL); }

/* A map: the timestamps (part < 0) or the structures at offset part of track 0's samples, with the
 * count. Structures left empty are not recorded ones and stay out of the map. */
static uint32_t get_map(uint32_t h, uint32_t kind, int part, size_t size, ADDR *map, uint32_t *n)
{
    ENTER(h);
    READER();
    uint32_t total = count(&f->m, kind, 0), k = 0;
    static const uint8_t zeros[sizeof(gps_t)];
    uint8_t *out = low_alloc(total * (part < 0 ? sizeof(uint64_t) : size) + 1);
    if (!out) LEAVE(RS_GENERAL);
    for (int i = 0; i < f->m.n; i++) {
        record_t *r = &f->m.r[i];
        if (r->h.kind != kind || r->h.track != 0) continue;
        if (part < 0) memcpy(out + sizeof(uint64_t) * k++, &r->h.ts, sizeof(uint64_t));
        else if (memcmp(r->bytes + part, zeros, size)) memcpy(out + size * k++, r->bytes + part, size);
    }
    low_free(f->map);
    f->map = out;
    *map = A(out);
    *n = k;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_FILE_GET_VIDEO_STREAM_TIMESTAMP_MAP(uint32_t h, ADDR *map, uint32_t *n)
{ return get_map(h, R_VIDEO, -1, 0, map, n); }
API uint32_t AMESDK_FILE_GET_AUDIO_STREAM_TIMESTAMP_MAP(uint32_t h, ADDR *map, uint32_t *n)
{ return get_map(h, R_AUDIO, -1, 0, map, n); }
API uint32_t AMESDK_FILE_GET_VIDEO_STREAM_SECTION_MAP(uint32_t h, ADDR *map, uint32_t *n)
{ return get_map(h, R_VIDEO, offsetof(vextra_t, section), sizeof(section_t), map, n); }
API uint32_t AMESDK_FILE_GET_AUDIO_STREAM_SECTION_MAP(uint32_t h, ADDR *map, uint32_t *n)
{ return get_map(h, R_AUDIO, 0, sizeof(section_t), map, n); }
API uint32_t AMESDK_FILE_GET_VIDEO_STREAM_MOTION_MAP(uint32_t h, ADDR *map, uint32_t *n)
{ return get_map(h, R_VIDEO, offsetof(vextra_t, motion), sizeof(motion_t), map, n); }
API uint32_t AMESDK_FILE_GET_VIDEO_STREAM_GPS_MAP(uint32_t h, ADDR *map, uint32_t *n)
{ return get_map(h, R_VIDEO, offsetof(vextra_t, gps), sizeof(gps_t), map, n); }
API uint32_t AMESDK_FILE_GET_VIDEO_STREAM_POS_MAP(uint32_t h, ADDR *map, uint32_t *n)
{ return get_map(h, R_VIDEO, offsetof(vextra_t, pos), sizeof(pos_t), map, n); }

API uint32_t AMESDK_FILE_GET_PHYSICAL_OBJECT(uint32_t h, ADDR *object)
{
    ENTER(h);
    READER();
    *object = f->id;
    LEAVE(RS_OK);
}

/* Length and position are in the recording's timestamp units, from its first video sample. */
API uint32_t AMESDK_FILE_GET_MEDIA_LENGTH(uint32_t h, int64_t *length, uint32_t units)
{
    ENTER(h);
    READER();
    uint64_t first, last;
    span(&f->m, R_VIDEO, &first, &last);
    *length = (int64_t)(last - first);
    LEAVE(RS_OK);
}

API uint32_t AMESDK_FILE_GET_MEDIA_POSITION(uint32_t h, int64_t *position, uint32_t units)
{
    ENTER(h);
    READER();
    uint64_t first, last;
    record_t *r = nth(&f->m, R_VIDEO, 0, f->cur);
    span(&f->m, R_VIDEO, &first, &last);
    *position = r ? (int64_t)(r->h.ts - first) : (int64_t)(last - first);
    LEAVE(RS_OK);
}

API uint32_t AMESDK_FILE_SET_MEDIA_POSITION(uint32_t h, int64_t position, uint32_t units)
{
    ENTER(h);
    READER();
    uint64_t first, last;
    span(&f->m, R_VIDEO, &first, &last);
    uint32_t sample = 0;
    for (int i = 0; i < f->m.n; i++) {
        record_t *r = &f->m.r[i];
        if (r->h.kind != R_VIDEO || r->h.track != 0) continue;
        if ((int64_t)(r->h.ts - first) >= position) { f->cur = sample; LEAVE(RS_OK); }
        sample++;
    }
    LEAVE(RS_INVALID_PARAMETER);
}

API uint32_t AMESDK_FILE_SEEK(uint32_t h, int32_t seeks)
{
    ENTER(h);
    READER();
    int64_t to = (int64_t)f->cur + seeks;
    if (to < 0 || to >= count(&f->m, R_VIDEO, 0)) LEAVE(RS_INVALID_PARAMETER);
    f->cur = (uint32_t)to;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_FILE_GET_MEDIA_PLAYBACK_RATE(uint32_t h, double *rate) { ENTER(h); READER(); *rate = f->rate; LEAVE(RS_OK); }
API uint32_t AMESDK_FILE_SET_MEDIA_PLAYBACK_RATE(uint32_t h, double rate) { ENTER(h); READER(); f->rate = rate; LEAVE(RS_OK); }
API uint32_t AMESDK_FILE_GET_MEDIA_PLAYBACK_SKIP_MODE(uint32_t h, uint32_t *mode) { ENTER(h); READER(); *mode = f->skip; LEAVE(RS_OK); }
API uint32_t AMESDK_FILE_SET_MEDIA_PLAYBACK_SKIP_MODE(uint32_t h, uint32_t mode) { ENTER(h); READER(); f->skip = mode; LEAVE(RS_OK); }

API uint32_t AMESDK_GPS_GET_DATA(uint32_t h, double *lon, double *lat, double *speed, double *angle, uint32_t *valid)
{
    ENTER(h);
    READER();
    record_t *r = nth(&f->m, R_VIDEO, 0, f->cur);
    if (!r) LEAVE(RS_INVALID_PARAMETER);
    const gps_t *g = &((const vextra_t *)r->bytes)->gps;
    *lon = g->lon; *lat = g->lat; *speed = g->speed; *angle = g->angle; *valid = g->valid;
    LEAVE(RS_OK);
}

/* A playing recording delivers its next video sample at each frame. */
static int file_samples(device_t *d, sample_t *out, int max)
{
    file_t *f = d->file;
    if (!f || f->out) return -1;
    record_t *r = nth(&f->m, R_VIDEO, 0, f->cur);
    if (!r || !max) return 0;
    uint32_t len = r->h.len - sizeof(vextra_t);
    low_free(f->sample);
    f->sample = low_alloc(len + 1);
    if (!f->sample) return 0;
    memcpy(f->sample, r->bytes + sizeof(vextra_t), len);
    sample_t s = { A(f->sample), len, r->h.key, (double)r->h.ts };
    out[0] = s;
    f->cur++;
    return 1;
}

/* ---- managing recordings ---- */

#pragma pack(push, 1)
typedef struct {
    char name[260];
    uint64_t size, start, stop, video_start, video_stop, audio_start, audio_stop;
    uint32_t video_frames, cs, w, h, bits;
    double fps;
    uint32_t flags, motion_ratio, audio_frames, channels, audio_bits, rate, samples_per_buffer, reserved;
} file_info_t;
#pragma pack(pop)
_Static_assert(sizeof(file_info_t) == 376, "AMESDK_FILE_INFO is 376 bytes");

typedef struct { uint32_t id; int n; char (*paths)[1024]; uint64_t *first; } info_list_t;
static info_list_t *g_lists[64];
static uint32_t g_next_list = 1;

static info_list_t *list_get(ADDR id)
{
    for (int i = 0; id && i < 64; i++)
        if (g_lists[i] && g_lists[i]->id == id) return g_lists[i];
    return NULL;
}

static uint32_t self_repair(const char *path)
{
    recording_t m;
    uint32_t rs = rec_load(path, &m);
    if (rs) return rs;
    if (m.torn && truncate(path, m.good_end)) rs = RS_GENERAL;
    FILE *f = rs ? NULL : fopen(path, "r+b");
    if (f) { set_whole(f, 1); fclose(f); }
    rec_free(&m);
    return rs;
}

/* Fills a list with the recordings in a folder whose first-to-last timestamps meet the span, oldest first. */
static uint32_t list_fill(info_list_t *l, const char *dir, uint64_t start, uint64_t stop, uint32_t repair)
{
    DIR *dd = dir ? opendir(dir) : NULL;
    struct dirent *e;
    if (!dd) return RS_GENERAL;
    l->n = 0;
    while ((e = readdir(dd)) != NULL) {
        char path[1024];
        recording_t m;
        uint64_t first, last;
        snprintf(path, sizeof path, "%s/%s", dir, e->d_name);
        if (rec_load(path, &m) != RS_OK) continue;
        if (m.torn && repair) self_repair(path);
        int any = span(&m, 0, &first, &last);
        rec_free(&m);
        if (!any || first > stop || last < start) continue;
        char (*paths)[1024] = realloc(l->paths, (l->n + 1) * sizeof *paths);
        uint64_t *firsts = paths ? realloc(l->first, (l->n + 1) * sizeof *firsts) : NULL;
        if (paths) l->paths = paths;
        if (!firsts) break;
        l->first = firsts;
        int i = l->n++;
        for (; i > 0 && l->first[i - 1] > first; i--) {
            memcpy(l->paths[i], l->paths[i - 1], sizeof *paths);
            l->first[i] = l->first[i - 1];
        }
        memcpy(l->paths[i], path, sizeof *paths);
        l->first[i] = first;
    }
    closedir(dd);
    return RS_OK;
}

#define PROGRESS(p) if (p) *(p) = 100

API ADDR AMESDK_FILE_GET_FILE_INFO_LIST(const char *dir, uint64_t start, uint64_t stop, uint32_t repair,
                                        uint32_t *search_progress, uint32_t *repair_progress)
{
    LOCK();
    int i = 0;
    while (i < 64 && g_lists[i]) i++;
    info_list_t *l = i < 64 ? calloc(1, sizeof(info_list_t)) : NULL;
    if (!l) LEAVE(0);
    if (list_fill(l, dir, start, stop, repair)) { free(l->paths); free(l->first); free(l); LEAVE(0); }
    l->id = g_next_list++;
    g_lists[i] = l;
    PROGRESS(search_progress);
    PROGRESS(repair_progress);
    LEAVE(l->id);
}

API uint32_t AMESDK_FILE_UPDATE_FILE_INFO_LIST(ADDR list, const char *dir, uint64_t start, uint64_t stop, uint32_t repair,
                                               uint32_t *search_progress, uint32_t *repair_progress)
{
    LOCK();
    info_list_t *l = list_get(list);
    if (!l) LEAVE(RS_INVALID_DEVICE);
    PROGRESS(search_progress);
    PROGRESS(repair_progress);
    LEAVE(list_fill(l, dir, start, stop, repair));
}

API uint32_t AMESDK_FILE_FREE_FILE_INFO_LIST(ADDR list)
{
    LOCK();
    info_list_t *l = list_get(list);
    if (!l) LEAVE(RS_INVALID_DEVICE);
    for (int i = 0; i < 64; i++)
        if (g_lists[i] == l) g_lists[i] = NULL;
    free(l->paths);
    free(l->first);
    free(l);
    LEAVE(RS_OK);
}

API uint32_t AMESDK_FILE_GET_FILE_INFO_LIST_SIZE(ADDR list, uint32_t *size)
{
    LOCK();
    info_list_t *l = list_get(list);
    if (!l) LEAVE(RS_INVALID_DEVICE);
    *size = l->n;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_FILE_GET_FILE_INFO_LIST_ELEMENT(ADDR list, uint32_t index, file_info_t *info)
{
    recording_t m;
    struct stat st;
    LOCK();
    info_list_t *l = list_get(list);
    if (!l) LEAVE(RS_INVALID_DEVICE);
    if (index >= (uint32_t)l->n) LEAVE(RS_GENERAL);
    const char *path = l->paths[index];
    if (rec_load(path, &m) || stat(path, &st)) LEAVE(RS_GENERAL);
    memset(info, 0, sizeof *info);
    snprintf(info->name, sizeof info->name, "%s", path);
    info->size = st.st_size;
    span(&m, 0, &info->start, &info->stop);
    span(&m, R_VIDEO, &info->video_start, &info->video_stop);
    span(&m, R_AUDIO, &info->audio_start, &info->audio_stop);
    info->video_frames = count(&m, R_VIDEO, 0);
    info->audio_frames = count(&m, R_AUDIO, 0);
    const vfmt_t *v = format(&m, R_VFMT, 0);
    const afmt_t *a = format(&m, R_AFMT, 0);
    if (v) { info->cs = v->cs; info->w = v->w; info->h = v->h; info->bits = v->bits; info->fps = v->fps; info->flags = v->flags; }
    if (a) { info->channels = a->ch; info->audio_bits = a->bits; info->rate = a->rate; }
    uint32_t moving = 0;
    for (int i = 0; i < m.n; i++)
        moving += m.r[i].h.kind == R_VIDEO && m.r[i].h.track == 0 && ((vextra_t *)m.r[i].bytes)->motion.strength > 0;
    if (info->video_frames) info->motion_ratio = 100 * moving / info->video_frames;
    record_t *first_audio = nth(&m, R_AUDIO, 0, 0);
    if (a && first_audio && a->ch * a->bits >= 8)
        info->samples_per_buffer = (first_audio->h.len - sizeof(section_t)) / (a->ch * a->bits / 8);
    rec_free(&m);
    LEAVE(RS_OK);
}

API uint32_t AMESDK_FILE_DELETE_THE_OLDEST_FILE(ADDR list)
{
    LOCK();
    info_list_t *l = list_get(list);
    if (!l) LEAVE(RS_INVALID_DEVICE);
    if (!l->n || remove(l->paths[0])) LEAVE(RS_GENERAL);
    l->n--;
    memmove(l->paths, l->paths + 1, l->n * sizeof *l->paths);
    memmove(l->first, l->first + 1, l->n * sizeof *l->first);
    LEAVE(RS_OK);
}

/* Copies the formats (when the writer has none) and the samples in the span, up to max_size bytes. */
static uint32_t copy_span(file_t *to, recording_t *from, uint64_t start, uint64_t stop, uint64_t max_size)
{
    uint32_t rs = RS_OK;
    int has_format = 0;
    for (int i = 0; i < to->m.n; i++) has_format |= to->m.r[i].h.kind < R_VIDEO;
    for (int i = 0; !rs && i < from->n; i++) {
        record_t *r = &from->r[i];
        if (r->h.kind < R_VIDEO ? has_format : r->h.ts < start || r->h.ts > stop) continue;
        if (max_size && (uint64_t)ftell(to->out) + sizeof r->h + r->h.len > max_size) break;
        size_t x = extra_size(r->h.kind);
        rs = file_write(to, r->h.kind, r->h.track, r->h.ts, r->h.key, r->bytes, r->bytes + x, r->h.len - (uint32_t)x);
    }
    return rs;
}

typedef struct { uint32_t id; file_t f; } export_t;
static export_t *g_exports[64];

API ADDR AMESDK_FILE_EXPORT_START(const char *src_dir, const char *dst_dir, uint64_t start, uint64_t stop, uint64_t max_size,
                                  uint32_t *progress, ADDR *aac)
{
    char path[1024];
    info_list_t l = { 0 };
    LOCK();
    int i = 0;
    while (i < 64 && g_exports[i]) i++;
    if (!dst_dir || i == 64 || list_fill(&l, src_dir, start, stop, 0)) LEAVE(0);
    snprintf(path, sizeof path, "%s/export-%llu-%llu.rec", dst_dir, (unsigned long long)start, (unsigned long long)stop);
    export_t *e = calloc(1, sizeof(export_t));
    if (e) e->f.out = rec_create(path);
    for (int k = 0; e && e->f.out && k < l.n; k++) {
        recording_t m;
        if (rec_load(l.paths[k], &m) == RS_OK) { copy_span(&e->f, &m, start, stop, max_size); rec_free(&m); }
    }
    free(l.paths);
    free(l.first);
    if (!e || !e->f.out) { free(e); LEAVE(0); }
    e->id = g_next_list++;
    g_exports[i] = e;
    PROGRESS(progress);
    if (aac) *aac = 0;
    LEAVE(e->id);
}

static export_t *export_get(ADDR id)
{
    for (int i = 0; id && i < 64; i++)
        if (g_exports[i] && g_exports[i]->id == id) return g_exports[i];
    return NULL;
}

API uint32_t AMESDK_FILE_EXPORT_COPY(ADDR export, uint32_t h, uint64_t start, uint64_t stop, uint32_t flush, ADDR aac)
{
    LOCK();
    export_t *e = export_get(export);
    device_t *d = dev_get(h);
    if (!e || !d || !d->file) LEAVE(RS_INVALID_DEVICE);
    uint32_t rs = copy_span(&e->f, &d->file->m, start, stop, 0);
    if (flush) fflush(e->f.out);
    LEAVE(rs);
}

API uint32_t AMESDK_FILE_EXPORT_STOP(ADDR export, ADDR aac)
{
    LOCK();
    export_t *e = export_get(export);
    if (!e) LEAVE(RS_INVALID_DEVICE);
    for (int i = 0; i < 64; i++)
        if (g_exports[i] == e) g_exports[i] = NULL;
    set_whole(e->f.out, 1);
    uint32_t rs = fclose(e->f.out) ? RS_GENERAL : RS_OK;
    rec_free(&e->f.m);
    free(e);
    LEAVE(rs);
}

API uint32_t AMESDK_FILE_EXPORT(uint32_t h, uint64_t start, uint64_t stop, const char *path)
{
    ENTER(h);
    READER();
    file_t to;
    memset(&to, 0, sizeof to);
    to.out = rec_create(path);
    if (!to.out) LEAVE(RS_INVALID_PARAMETER);
    uint32_t rs = copy_span(&to, &f->m, start, stop, 0);
    set_whole(to.out, 1);
    if (fclose(to.out)) rs = RS_GENERAL;
    rec_free(&to.m);
    LEAVE(rs);
}

API uint32_t AMESDK_FILE_DIAGNOSIS(const char *path, uint32_t *healthy, uint32_t *indexed)
{
    recording_t m;
    uint32_t rs = rec_load(path, &m);
    if (rs) return rs;
    *healthy = !m.torn;
    *indexed = m.whole != 0;
    rec_free(&m);
    return RS_OK;
}

API uint32_t AMESDK_FILE_SELF_REPAIR(const char *path, uint32_t *progress)
{
    PROGRESS(progress);
    return self_repair(path);
}

/* Writes the readable records of a recording to a new whole one. */
static uint32_t restore(const char *src, const char *dst, uint32_t *progress)
{
    recording_t m;
    uint32_t rs = rec_load(src, &m);
    if (rs) return rs;
    rs = rec_save(dst, &m);
    rec_free(&m);
    PROGRESS(progress);
    return rs;
}

API uint32_t AMESDK_FILE_REPAIR(const char *src, const char *dst, uint32_t *progress) { return restore(src, dst, progress); }
API uint32_t AMESDK_FILE_STD_RESTORE(const char *src, const char *dst, uint32_t *progress) { return restore(src, dst, progress); }

/* The front recording, then the back one's samples with their timestamps moved to follow it. */
API uint32_t AMESDK_MERGE_FLV_FILES(const char *front, const char *back, const char *merged)
{
    recording_t a, b;
    uint64_t a_first, a_last, b_first, b_last;
    if (rec_load(front, &a)) return RS_GENERAL;
    if (rec_load(back, &b)) { rec_free(&a); return RS_GENERAL; }
    int any = span(&a, 0, &a_first, &a_last);
    span(&b, 0, &b_first, &b_last);
    uint64_t shift = any ? a_last + 1 - b_first : 0;
    uint32_t rs = RS_OK;
    for (int i = 0; !rs && i < b.n; i++) {
        record_t *r = &b.r[i];
        if (r->h.kind < R_VIDEO) continue;
        size_t x = extra_size(r->h.kind);
        if (!rec_add(&a, r->h.kind, r->h.track, r->h.ts + shift, r->h.key, r->bytes, r->bytes + x, r->h.len - (uint32_t)x)) rs = RS_GENERAL;
    }
    if (!rs) rs = rec_save(merged, &a);
    rec_free(&a);
    rec_free(&b);
    return rs;
}

/* ---- on-screen display ---- */

/* A blender holds numbered objects, each an RGBA picture at a position. Text is measured, not drawn. */
typedef struct { uint32_t num; int x, y, transparent; img_t img; } osd_t;
typedef struct { ADDR id; int n; osd_t *obj; } blender_t;
static blender_t *g_blenders[64];

static blender_t *blender_get(ADDR id)
{
    for (int i = 0; id && i < 64; i++)
        if (g_blenders[i] && g_blenders[i]->id == id) return g_blenders[i];
    return NULL;
}

#define BLENDER(b) LOCK(); blender_t *bl = blender_get(b); if (!bl) LEAVE(RS_INVALID_DEVICE)

API uint32_t AMESDK_CREATE_OSD_ALPHA_BLENDER(ADDR *blender)
{
    LOCK();
    int i = 0;
    while (i < 64 && g_blenders[i]) i++;
    blender_t *bl = i < 64 && blender ? calloc(1, sizeof(blender_t)) : NULL;
    if (!bl) LEAVE(RS_GENERAL);
    bl->id = g_next_list++;
    g_blenders[i] = bl;
    *blender = bl->id;
    LEAVE(RS_OK);
}

API uint32_t AMESDK_DESTROY_OSD_BLENDER(ADDR b)
{
    BLENDER(b);
    for (int i = 0; i < 64; i++)
        if (g_blenders[i] == bl) g_blenders[i] = NULL;
    for (int i = 0; i < bl->n; i++) img_free(&bl->obj[i].img);
    free(bl->obj);
    free(bl);
    LEAVE(RS_OK);
}

/* Puts an object under its number, replacing one there, keeping the objects in number order. */
static uint32_t osd_put(blender_t *bl, uint32_t num, int x, int y, uint32_t transparent, img_t img)
{
    int i = 0;
    while (i < bl->n && bl->obj[i].num < num) i++;
    if (i < bl->n && bl->obj[i].num == num) img_free(&bl->obj[i].img);
    else {
        osd_t *grown = realloc(bl->obj, (bl->n + 1) * sizeof(osd_t));
        if (!grown) { img_free(&img); return RS_GENERAL; }
        bl->obj = grown;
        memmove(bl->obj + i + 1, bl->obj + i, (bl->n - i) * sizeof(osd_t));
        bl->n++;
    }
    osd_t o = { num, x, y, transparent > 255 ? 255 : (int)transparent, img };
    bl->obj[i] = o;
    return RS_OK;
}

API uint32_t AMESDK_OSD_MOVE_OBJ(ADDR b, uint32_t num, uint32_t x, uint32_t y)
{
    BLENDER(b);
    for (int i = 0; i < bl->n; i++)
        if (bl->obj[i].num == num) { bl->obj[i].x = (int)x; bl->obj[i].y = (int)y; LEAVE(RS_OK); }
    LEAVE(RS_INVALID_PARAMETER);
}

/* Characters of UTF-8 text (Mono's ANSI). */
static uint32_t chars8(const char *s)
{
    uint32_t n = 0;
    for (; s && *s; s++) n += ((uint8_t)*s & 0xC0) != 0x80;
    return n;
}

/* The boundary of text: 0.6 x size a character by 1.2 x size. */
static void boundary(uint32_t chars, uint32_t size, uint32_t *w, uint32_t *h)
{
    *w = (uint32_t)lround(0.6 * size * chars);
    *h = (uint32_t)lround(1.2 * size);
}

static uint32_t text_boundary(ADDR b, const char *text, uint32_t size, uint32_t *w, uint32_t *h)
{
    BLENDER(b);
    if (!w || !h) LEAVE(RS_INVALID_PARAMETER);
    boundary(chars8(text), size, w, h);
    LEAVE(RS_OK);
}

API uint32_t AMESDK_OSD_GET_TEXT_BOUNDARY(ADDR b, uint32_t num, const char *text, const char *font, uint32_t style,
                                         uint32_t size, uint32_t *w, uint32_t *h)
{
    return text_boundary(b, text, size, w, h);
}

/* The _W forms' text is a VBByRefStr string, which Mono marshals as UTF-8 whatever the CharSet. */
API uint32_t AMESDK_OSD_GET_TEXT_BOUNDARY_W(ADDR b, uint32_t num, const char *text, const char *font, uint32_t style,
                                           uint32_t size, uint32_t *w, uint32_t *h)
{
    return text_boundary(b, text, size, w, h);
}

/* A text object: its rectangle (the text's boundary when zero) in the background colour, with a border. */
static uint32_t set_text(ADDR b, uint32_t num, int x, int y, int w, int h, const char *text, uint32_t size,
                         uint32_t background, uint32_t border, uint32_t border_width, uint32_t transparent)
{
    img_t img;
    BLENDER(b);
    uint32_t bw = 0, bh = 0;
    if (w <= 0 || h <= 0) boundary(chars8(text), size, &bw, &bh);
    if (!img_new(&img, w > 0 ? w : (int)bw, h > 0 ? h : (int)bh, 0)) LEAVE(RS_INVALID_PARAMETER);
    img_fill(&img, background, 0);
    uint8_t edge[4] = { border >> 16, border >> 8, border, 255 };
    for (int j = 0; j < img.h; j++)
        for (int i = 0; i < img.w; i++)
            if ((uint32_t)i < border_width || (uint32_t)j < border_width || (uint32_t)(img.w - 1 - i) < border_width || (uint32_t)(img.h - 1 - j) < border_width)
                memcpy(img.px + 4 * ((size_t)j * img.w + i), edge, 4);
    LEAVE(osd_put(bl, num, x, y, transparent, img));
}

API uint32_t AMESDK_OSD_SET_TEXT(ADDR b, uint32_t num, int x, int y, int w, int h, const char *text, const char *font,
                                 uint32_t style, uint32_t size, uint32_t color, uint32_t background, uint32_t border,
                                 uint32_t border_width, uint32_t transparent, uint32_t text_x, uint32_t text_y, uint32_t align)
{
    return set_text(b, num, x, y, w, h, text, size, background, border, border_width, transparent);
}

API uint32_t AMESDK_OSD_SET_TEXT_W(ADDR b, uint32_t num, int x, int y, int w, int h, const char *text, const char *font,
                                   uint32_t style, uint32_t size, uint32_t color, uint32_t background, uint32_t border,
                                   uint32_t border_width, uint32_t transparent, uint32_t text_x, uint32_t text_y, uint32_t align)
{
    return set_text(b, num, x, y, w, h, text, size, background, border, border_width, transparent);
}

/* Scales a picture into the object's rectangle (its own size when zero) and puts it. */
static uint32_t put_scaled(blender_t *bl, uint32_t num, int x, int y, int w, int h, uint32_t transparent, img_t *img)
{
    img_t scaled;
    uint32_t rs = img_scale(img, 0, 0, img->w, img->h, &scaled, w > 0 ? w : img->w, h > 0 ? h : img->h);
    img_free(img);
    return rs ? rs : osd_put(bl, num, x, y, transparent, scaled);
}

API uint32_t AMESDK_OSD_SET_PICTURE(ADDR b, uint32_t num, int x, int y, int w, int h, const char *path, uint32_t transparent)
{
    img_t img;
    BLENDER(b);
    if (img_load(&img, path)) LEAVE(RS_GENERAL);
    LEAVE(put_scaled(bl, num, x, y, w, h, transparent, &img));
}

API uint32_t AMESDK_OSD_SET_BUFFER(ADDR b, uint32_t num, int x, int y, int w, int h, uint32_t cs, ADDR frame, uint32_t fw,
                                   uint32_t fh, uint32_t pitch, uint32_t transparent, uint32_t key, uint32_t threshold,
                                   uint32_t key_border, ADDR mask)
{
    img_t img;
    BLENDER(b);
    uint32_t rs = img_read(&img, cs, P(frame), fw, fh, pitch);
    if (rs) LEAVE(rs);
    img_domain(&img, 0, g_full_range);
    int kr = key >> 16 & 255, kg = key >> 8 & 255, kb = key & 255;
    for (size_t i = 0; i < (size_t)fw * fh; i++) {
        uint8_t *p = img.px + 4 * i;
        if ((abs(p[0] - kr) <= (int)threshold && abs(p[1] - kg) <= (int)threshold && abs(p[2] - kb) <= (int)threshold)
            || (mask && !P(mask)[i]))
            p[3] = 0;
    }
    LEAVE(put_scaled(bl, num, x, y, w, h, transparent, &img));
}

API uint32_t AMESDK_OSD_SET_ALPHA_BLENDING(ADDR b, uint32_t cs, uint32_t fw, uint32_t fh, ADDR frame, uint32_t size)
{
    img_t img;
    BLENDER(b);
    if (!frame || size < frame_size(cs, fw, fh)) LEAVE(RS_INVALID_PARAMETER);
    uint32_t rs = img_read(&img, cs, P(frame), fw, fh, 0);
    if (rs) LEAVE(rs);
    for (int i = 0; i < bl->n; i++) img_blend(&img, &bl->obj[i].img, bl->obj[i].x, bl->obj[i].y, bl->obj[i].transparent, g_full_range);
    rs = img_write(&img, cs, P(frame), 0, g_full_range);
    img_free(&img);
    LEAVE(rs);
}

/* ---- memory helpers ---- */

API uint64_t HELPER_OBJPTR(void *obj) { return (uint64_t)(uintptr_t)obj; }
API ADDR HELPER_MALLOC(uint32_t size) { return A(low_alloc(size)); }
API void HELPER_FREE(ADDR p) { low_free(P(p)); }
API ADDR HELPER_MEMCPY(ADDR dst, ADDR src, uint32_t size)
{
    if (dst && src) memcpy(P(dst), P(src), size);
    return dst;
}
