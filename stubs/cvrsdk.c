/* Plain stand-in for the video renderer's native library, CVRSDK.X86.DLL (004's declarations) and
 * CVRSDK.X64.DLL (built with -DX64, 005's declarations). It is not the real renderer and draws into no
 * window: a channel is a frame in memory, as ../shared/STANDINS.md describes, so that the parts'
 * declarations can run under Mono. */
#include "pixels.h"
#include <pthread.h>
#include <stdlib.h>
#include <string.h>

#ifdef X64
typedef uint64_t H;          /* renderers, channels, overlays, windows and frame addresses */
typedef int32_t DC;          /* 005's memory DC is an Integer */
#else
typedef uint32_t H;
typedef uint32_t DC;
#endif
#define API __attribute__((visibility("default")))

typedef struct overlay {
    H handle;
    int w, h, shown, x, y;
    uint8_t *surface;        /* ARGB32, below 4 GB */
    struct overlay *next;
} overlay_t;

typedef struct channel {
    H handle, renderer, window;
    uint32_t thumb, aspect, background, interval;
    img_t frame;
    overlay_t *overlays;
    struct channel *next;
} channel_t;

static H g_renderers[256];
static channel_t *g_channels;
static H g_next = 1;
static pthread_mutex_t g_lock = PTHREAD_MUTEX_INITIALIZER;

#define LEAVE(rs) do { __typeof__(rs) r_ = (rs); pthread_mutex_unlock(&g_lock); return r_; } while (0)

static int renderer_index(H r)
{
    for (int i = 0; r && i < 256; i++)
        if (g_renderers[i] == r) return i;
    return -1;
}

static channel_t *channel_get(H c)
{
    for (channel_t *ch = g_channels; c && ch; ch = ch->next)
        if (ch->handle == c) return ch;
    return NULL;
}

static overlay_t *overlay_get(channel_t *ch, H o)
{
    for (overlay_t *ov = ch ? ch->overlays : NULL; o && ov; ov = ov->next)
        if (ov->handle == o) return ov;
    return NULL;
}

API H CVRSDK_CREATE(void)
{
    pthread_mutex_lock(&g_lock);
    int i = 0;
    while (i < 256 && g_renderers[i]) i++;
    if (i == 256) LEAVE((H)0);
    LEAVE(g_renderers[i] = g_next++);
}

static void free_channel(channel_t *ch)
{
    while (ch->overlays) {
        overlay_t *ov = ch->overlays;
        ch->overlays = ov->next;
        low_free(ov->surface);
        free(ov);
    }
    img_free(&ch->frame);
    free(ch);
}

/* Unlinks and frees the channels of renderer r, or channel c alone; returns how many. */
static int remove_channels(H r, H c)
{
    int n = 0;
    for (channel_t **p = &g_channels; *p;) {
        channel_t *ch = *p;
        if (ch->renderer == r && (!c || ch->handle == c)) { *p = ch->next; free_channel(ch); n++; }
        else p = &ch->next;
    }
    return n;
}

API uint32_t CVRSDK_DESTROY(H r)
{
    pthread_mutex_lock(&g_lock);
    int i = renderer_index(r);
    if (i < 0) LEAVE((uint32_t)RS_INVALID_DEVICE);
    remove_channels(r, 0);
    g_renderers[i] = 0;
    LEAVE((uint32_t)RS_OK);
}

static H insert(H r, H window, uint32_t w, uint32_t h, uint32_t thumb, uint32_t aspect, uint32_t background, uint32_t interval)
{
    pthread_mutex_lock(&g_lock);
    channel_t *ch = renderer_index(r) >= 0 ? calloc(1, sizeof(channel_t)) : NULL;
    if (!ch) LEAVE((H)0);
    if (!img_new(&ch->frame, w, h, 0)) { free(ch); LEAVE((H)0); }
    img_fill(&ch->frame, background, 0);
    ch->handle = g_next++; ch->renderer = r; ch->window = window;
    ch->thumb = thumb; ch->aspect = aspect; ch->background = background; ch->interval = interval;
    ch->next = g_channels;
    g_channels = ch;
    LEAVE(ch->handle);
}

#ifdef X64
API H CVRSDK_INSERT_CHANNEL_WINDOW(H r, H window, uint32_t w, uint32_t h, uint32_t thumb, uint32_t aspect, uint32_t background)
{
    return insert(r, window, w, h, thumb, aspect, background, 0);
}
#else
API H CVRSDK_INSERT_CHANNEL_WINDOW(H r, H window, uint32_t w, uint32_t h, uint32_t thumb, uint32_t aspect, uint32_t background, uint32_t interval)
{
    return insert(r, window, w, h, thumb, aspect, background, interval);
}
#endif

API uint32_t CVRSDK_REMOVE_CHANNEL_WINDOW(H r, H c)
{
    pthread_mutex_lock(&g_lock);
    LEAVE((uint32_t)(renderer_index(r) >= 0 && remove_channels(r, c) ? RS_OK : RS_INVALID_DEVICE));
}

API uint32_t CVRSDK_RESIZE_CHANNEL_WINDOW(H c)
{
    pthread_mutex_lock(&g_lock);
    LEAVE((uint32_t)(channel_get(c) ? RS_OK : RS_INVALID_DEVICE));
}

/* Converts the caller's frame and scales it into the channel, in background bars to keep its aspect. */
static uint32_t update(H c, uint32_t cs, H buffer, uint32_t w, uint32_t h, uint32_t pitch)
{
    img_t src, scaled;
    pthread_mutex_lock(&g_lock);
    channel_t *ch = channel_get(c);
    if (!ch) LEAVE((uint32_t)RS_INVALID_DEVICE);
    uint32_t rs = img_read(&src, cs, (const uint8_t *)(uintptr_t)buffer, w, h, pitch);
    if (rs) LEAVE(rs);
    int dw = ch->frame.w, dh = ch->frame.h;
    if (ch->aspect) {
        if ((uint64_t)w * ch->frame.h > (uint64_t)h * ch->frame.w) dh = (int)((uint64_t)h * dw / w);
        else dw = (int)((uint64_t)w * dh / h);
        img_fill(&ch->frame, ch->background, 0);
    }
    rs = img_scale(&src, 0, 0, src.w, src.h, &scaled, dw, dh);
    img_free(&src);
    if (rs) LEAVE(rs);
    img_domain(&scaled, 0, 0);
    for (int y = 0; y < dh; y++)
        memcpy(ch->frame.px + 4 * ((size_t)((ch->frame.h - dh) / 2 + y) * ch->frame.w + (ch->frame.w - dw) / 2),
               scaled.px + 4 * (size_t)y * dw, 4 * (size_t)dw);
    img_free(&scaled);
    LEAVE((uint32_t)RS_OK);
}

#ifdef X64
API uint32_t CVRSDK_UPDATE_VIDEO_BUFFER(H c, H buffer, uint32_t cs, uint32_t w, uint32_t h, uint32_t interleaved)
{
    return update(c, cs, buffer, w, h, 0);
}
#else
API uint32_t CVRSDK_UPDATE_VIDEO_BUFFER(H c, uint32_t cs, H buffer, uint32_t w, uint32_t h, uint32_t pitch, uint32_t interleaved)
{
    return update(c, cs, buffer, w, h, pitch);
}
#endif

API H CVRSDK_CREATE_OVERLAY_BUFFER(H c, uint32_t w, uint32_t h)
{
    pthread_mutex_lock(&g_lock);
    channel_t *ch = channel_get(c);
    overlay_t *ov = ch && w && h ? calloc(1, sizeof(overlay_t)) : NULL;
    if (!ov) LEAVE((H)0);
    ov->surface = low_alloc((size_t)w * h * 4);
    if (!ov->surface) { free(ov); LEAVE((H)0); }
    ov->handle = g_next++; ov->w = w; ov->h = h;
    overlay_t **tail = &ch->overlays;
    while (*tail) tail = &(*tail)->next;
    *tail = ov;
    LEAVE(ov->handle);
}

API uint32_t CVRSDK_DESTROY_OVERLAY_BUFFER(H c, H o)
{
    pthread_mutex_lock(&g_lock);
    channel_t *ch = channel_get(c);
    for (overlay_t **p = ch ? &ch->overlays : NULL; p && *p; p = &(*p)->next)
        if ((*p)->handle == o) {
            overlay_t *ov = *p;
            *p = ov->next;
            low_free(ov->surface);
            free(ov);
            LEAVE((uint32_t)RS_OK);
        }
    LEAVE((uint32_t)RS_INVALID_DEVICE);
}

API uint32_t CVRSDK_LOCK_OVERLAY_BUFFER(H c, H o, DC *dc)
{
    pthread_mutex_lock(&g_lock);
    overlay_t *ov = overlay_get(channel_get(c), o);
    if (!ov) LEAVE((uint32_t)RS_INVALID_DEVICE);
    if (!dc) LEAVE((uint32_t)RS_INVALID_PARAMETER);
    *dc = (DC)(uintptr_t)ov->surface;
    LEAVE((uint32_t)RS_OK);
}

API uint32_t CVRSDK_UNLOCK_OVERLAY_BUFFER(H c, H o, DC dc)
{
    pthread_mutex_lock(&g_lock);
    overlay_t *ov = overlay_get(channel_get(c), o);
    if (!ov) LEAVE((uint32_t)RS_INVALID_DEVICE);
    LEAVE((uint32_t)(dc == (DC)(uintptr_t)ov->surface ? RS_OK : RS_INVALID_PARAMETER));
}

API uint32_t CVRSDK_SHOW_OVERLAY_BUFFER(H c, H o, uint32_t show, uint32_t x, uint32_t y)
{
    pthread_mutex_lock(&g_lock);
    overlay_t *ov = overlay_get(channel_get(c), o);
    if (!ov) LEAVE((uint32_t)RS_INVALID_DEVICE);
    ov->shown = show != 0; ov->x = x; ov->y = y;
    LEAVE((uint32_t)RS_OK);
}

/* Writes the channel's frame with every shown overlay blended over it by its alpha. */
static uint32_t snapshot(H c, const char *path, int jpg)
{
    img_t shot, layer;
    uint8_t *data;
    size_t len;
    pthread_mutex_lock(&g_lock);
    channel_t *ch = channel_get(c);
    if (!ch) LEAVE((uint32_t)RS_INVALID_DEVICE);
    if (!path || !*path || !img_new(&shot, ch->frame.w, ch->frame.h, 0)) LEAVE((uint32_t)RS_INVALID_PARAMETER);
    memcpy(shot.px, ch->frame.px, (size_t)shot.w * shot.h * 4);
    for (overlay_t *ov = ch->overlays; ov; ov = ov->next)
        if (ov->shown && img_read(&layer, CS_ARGB32, ov->surface, ov->w, ov->h, 0) == RS_OK) {
            img_blend(&shot, &layer, ov->x, ov->y, 0, 0);
            img_free(&layer);
        }
    uint32_t rs = img_encode(&shot, jpg, 0, 0, &data, &len);
    img_free(&shot);
    if (!rs) {
        rs = write_file(path, data, len);
        free(data);
    }
    LEAVE(rs);
}

API uint32_t CVRSDK_SNAPSHOT_BMP(H c, const char *path) { return snapshot(c, path, 0); }
API uint32_t CVRSDK_SNAPSHOT_JPG(H c, const char *path) { return snapshot(c, path, 1); }
