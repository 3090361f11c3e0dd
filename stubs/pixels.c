/* Stand-in support shared by amesdk.c and cvrsdk.c (plain stand-ins of native libraries that can't
 * be had here): low memory, colour spaces by BT.601, nearest scaling, blending, and BMP/JPG by stb. */
#define _GNU_SOURCE
#include "pixels.h"
#include <math.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/mman.h>
#define STB_IMAGE_WRITE_IMPLEMENTATION
#define STB_IMAGE_IMPLEMENTATION
#define STBI_NO_HDR
#include <stb/stb_image_write.h>
#include <stb/stb_image.h>

void *low_alloc(size_t n)
{
    size_t total = n + 16;
#ifdef MAP_32BIT
    uint8_t *p = mmap(NULL, total, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT, -1, 0);
#else
    uint8_t *p = mmap((void *)0x40000000, total, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS, -1, 0);
#endif
    if (p == MAP_FAILED) return NULL;
    if ((uintptr_t)p + total > 0xFFFFFFFFu) { munmap(p, total); return NULL; }
    *(size_t *)p = total;
    return p + 16;
}

void low_free(void *p)
{
    if (p) munmap((uint8_t *)p - 16, *(size_t *)((uint8_t *)p - 16));
}

static int cs_is_yuv(uint32_t cs)
{
    return cs == CS_YUY2 || cs == CS_UYVY || cs == CS_YV12 || cs == CS_I420;
}

static int bytes_per_pixel(uint32_t cs)
{
    switch (cs) {
    case CS_RGB24: case CS_BGR24: return 3;
    case CS_ARGB32: case CS_ABGR32: case CS_RGB32: case CS_BGR32: return 4;
    case CS_YUY2: case CS_UYVY: return 2;
    case CS_YV12: case CS_I420: return 1;
    default: return 0;
    }
}

size_t frame_size(uint32_t cs, int w, int h)
{
    int bpp = bytes_per_pixel(cs);
    if (!bpp || w <= 0 || h <= 0) return 0;
    if (cs == CS_YV12 || cs == CS_I420) return (size_t)w * h + 2 * (size_t)((w + 1) / 2) * ((h + 1) / 2);
    return (size_t)w * bpp * h;
}

int img_new(img_t *img, int w, int h, int yuv)
{
    img->w = w; img->h = h; img->yuv = yuv;
    img->px = w > 0 && h > 0 ? calloc((size_t)w * h, 4) : NULL;
    return img->px != NULL;
}

void img_free(img_t *img)
{
    free(img->px);
    img->px = NULL;
}

static uint8_t clamp8(double v)
{
    return v < 0 ? 0 : v > 255 ? 255 : (uint8_t)lround(v);
}

static void to_yuv(uint8_t *p, int full)
{
    double r = p[0], g = p[1], b = p[2];
    if (full) {
        p[0] = clamp8(0.299 * r + 0.587 * g + 0.114 * b);
        p[1] = clamp8(128 - 0.168736 * r - 0.331264 * g + 0.5 * b);
        p[2] = clamp8(128 + 0.5 * r - 0.418688 * g - 0.081312 * b);
    } else {
        p[0] = clamp8(16 + 0.256788 * r + 0.504129 * g + 0.097906 * b);
        p[1] = clamp8(128 - 0.148223 * r - 0.290993 * g + 0.439216 * b);
        p[2] = clamp8(128 + 0.439216 * r - 0.367788 * g - 0.071427 * b);
    }
}

static void to_rgb(uint8_t *p, int full)
{
    double y = p[0], u = p[1] - 128.0, v = p[2] - 128.0;
    if (full) {
        p[0] = clamp8(y + 1.402 * v);
        p[1] = clamp8(y - 0.344136 * u - 0.714136 * v);
        p[2] = clamp8(y + 1.772 * u);
    } else {
        y = 1.164383 * (y - 16);
        p[0] = clamp8(y + 1.596027 * v);
        p[1] = clamp8(y - 0.391762 * u - 0.812968 * v);
        p[2] = clamp8(y + 2.017232 * u);
    }
}

void img_domain(img_t *img, int yuv, int full)
{
    if (img->yuv == yuv) return;
    for (size_t i = 0; i < (size_t)img->w * img->h; i++)
        if (yuv) to_yuv(img->px + 4 * i, full); else to_rgb(img->px + 4 * i, full);
    img->yuv = yuv;
}

void img_fill(img_t *img, uint32_t rrggbb, int full)
{
    uint8_t p[4] = { rrggbb >> 16, rrggbb >> 8, rrggbb, 255 };
    if (img->yuv) to_yuv(p, full);
    for (size_t i = 0; i < (size_t)img->w * img->h; i++) memcpy(img->px + 4 * i, p, 4);
}

/* Byte positions of R,G,B,A in the RGB layouts, of Y0,U,Y1,V in the packed YUV ones. */
static const int *layout(uint32_t cs)
{
    static const int rgb24[] = { 0, 1, 2, -1 }, bgr24[] = { 2, 1, 0, -1 }, argb[] = { 1, 2, 3, 0 },
                     abgr[] = { 3, 2, 1, 0 }, rgb32[] = { 0, 1, 2, 3 }, bgr32[] = { 2, 1, 0, 3 },
                     yuy2[] = { 0, 1, 2, 3 }, uyvy[] = { 1, 0, 3, 2 };
    switch (cs) {
    case CS_RGB24: return rgb24; case CS_BGR24: return bgr24; case CS_ARGB32: return argb;
    case CS_ABGR32: return abgr; case CS_RGB32: return rgb32; case CS_BGR32: return bgr32;
    case CS_YUY2: return yuy2; case CS_UYVY: return uyvy;
    default: return NULL;
    }
}

/* The planes of a planar frame: Y, U, V and the chroma pitch. */
static void planes(uint32_t cs, uint8_t *base, int w, int h, int pitch, uint8_t **u, uint8_t **v, int *cpitch)
{
    *cpitch = pitch == w ? (w + 1) / 2 : pitch / 2;
    uint8_t *first = base + (size_t)pitch * h, *second = first + (size_t)*cpitch * ((h + 1) / 2);
    *u = cs == CS_I420 ? first : second;
    *v = cs == CS_I420 ? second : first;
}

int img_read(img_t *img, uint32_t cs, const uint8_t *src, int w, int h, int pitch)
{
    int bpp = bytes_per_pixel(cs);
    if (!bpp) return cs == CS_H264 ? RS_NON_SUPPORT : RS_INVALID_PARAMETER;
    if (!src || w <= 0 || h <= 0) return RS_INVALID_PARAMETER;
    if (!pitch) pitch = w * bpp;
    if (!img_new(img, w, h, cs_is_yuv(cs))) return RS_INVALID_PARAMETER;
    const int *l = layout(cs);
    uint8_t *u = NULL, *v = NULL;
    int cpitch = 0;
    if (cs == CS_YV12 || cs == CS_I420) planes(cs, (uint8_t *)src, w, h, pitch, &u, &v, &cpitch);
    for (int y = 0; y < h; y++) {
        const uint8_t *row = src + (size_t)y * pitch;
        for (int x = 0; x < w; x++) {
            uint8_t *p = img->px + 4 * ((size_t)y * w + x);
            p[3] = 255;
            if (cs == CS_YUY2 || cs == CS_UYVY) {
                const uint8_t *pair = row + 4 * (x / 2);
                p[0] = pair[l[x & 1 ? 2 : 0]]; p[1] = pair[l[1]]; p[2] = pair[l[3]];
            } else if (u) {
                p[0] = row[x];
                p[1] = u[(size_t)(y / 2) * cpitch + x / 2];
                p[2] = v[(size_t)(y / 2) * cpitch + x / 2];
            } else {
                const uint8_t *q = row + bpp * x;
                p[0] = q[l[0]]; p[1] = q[l[1]]; p[2] = q[l[2]];
                if (l[3] >= 0) p[3] = q[l[3]];
            }
        }
    }
    return RS_OK;
}

int img_write(img_t *img, uint32_t cs, uint8_t *dst, int pitch, int full)
{
    int bpp = bytes_per_pixel(cs), w = img->w, h = img->h;
    if (!bpp) return cs == CS_H264 ? RS_NON_SUPPORT : RS_INVALID_PARAMETER;
    if (!dst) return RS_INVALID_PARAMETER;
    if (!pitch) pitch = w * bpp;
    img_domain(img, cs_is_yuv(cs), full);
    const int *l = layout(cs);
    uint8_t *u = NULL, *v = NULL;
    int cpitch = 0;
    if (cs == CS_YV12 || cs == CS_I420) planes(cs, dst, w, h, pitch, &u, &v, &cpitch);
#define PX(x, y) (img->px + 4 * ((size_t)((y) < h ? (y) : h - 1) * w + ((x) < w ? (x) : w - 1)))
    for (int y = 0; y < h; y++) {
        uint8_t *row = dst + (size_t)y * pitch;
        for (int x = 0; x < w; x++) {
            const uint8_t *p = PX(x, y);
            if (cs == CS_YUY2 || cs == CS_UYVY) {
                uint8_t *pair = row + 4 * (x / 2);
                pair[l[x & 1 ? 2 : 0]] = p[0];
                if (!(x & 1)) {
                    const uint8_t *n = PX(x + 1, y);
                    pair[l[1]] = (p[1] + n[1] + 1) / 2;
                    pair[l[3]] = (p[2] + n[2] + 1) / 2;
                }
            } else if (u) {
                row[x] = p[0];
                if (!(x & 1) && !(y & 1)) {
                    const uint8_t *r = PX(x + 1, y), *d = PX(x, y + 1), *e = PX(x + 1, y + 1);
                    u[(size_t)(y / 2) * cpitch + x / 2] = (p[1] + r[1] + d[1] + e[1] + 2) / 4;
                    v[(size_t)(y / 2) * cpitch + x / 2] = (p[2] + r[2] + d[2] + e[2] + 2) / 4;
                }
            } else {
                uint8_t *q = row + bpp * x;
                q[l[0]] = p[0]; q[l[1]] = p[1]; q[l[2]] = p[2];
                if (l[3] >= 0) q[l[3]] = p[3];
            }
        }
    }
#undef PX
    return RS_OK;
}

int img_scale(const img_t *src, int sx, int sy, int sw, int sh, img_t *dst, int dw, int dh)
{
    if (sw <= 0 || sh <= 0 || sx < 0 || sy < 0 || sx + sw > src->w || sy + sh > src->h) return RS_INVALID_PARAMETER;
    if (!img_new(dst, dw, dh, src->yuv)) return RS_INVALID_PARAMETER;
    for (int y = 0; y < dh; y++)
        for (int x = 0; x < dw; x++)
            memcpy(dst->px + 4 * ((size_t)y * dw + x),
                   src->px + 4 * ((size_t)(sy + (long)y * sh / dh) * src->w + sx + (long)x * sw / dw), 4);
    return RS_OK;
}

void img_mirror(img_t *img, int horizontal, int vertical)
{
    uint32_t *p = (uint32_t *)img->px, t;
    if (!horizontal && !vertical) return;
    for (int y = 0; y < (vertical ? img->h / 2 : img->h); y++)
        for (int x = 0; x < (vertical ? img->w : img->w / 2); x++) {
            size_t a = (size_t)y * img->w + x;
            size_t b = (size_t)(vertical ? img->h - 1 - y : y) * img->w + (horizontal ? img->w - 1 - x : x);
            t = p[a]; p[a] = p[b]; p[b] = t;
        }
    if (horizontal && vertical && (img->h & 1))   /* the middle row still needs its horizontal turn */
        for (int x = 0; x < img->w / 2; x++) {
            size_t a = (size_t)(img->h / 2) * img->w + x, b = (size_t)(img->h / 2) * img->w + img->w - 1 - x;
            t = p[a]; p[a] = p[b]; p[b] = t;
        }
}

void img_blend(img_t *dst, const img_t *src, int x0, int y0, int transparency, int full)
{
    img_t s = *src;
    if (src->yuv != dst->yuv) {
        if (!img_new(&s, src->w, src->h, src->yuv)) return;
        memcpy(s.px, src->px, (size_t)src->w * src->h * 4);
        img_domain(&s, dst->yuv, full);
    }
    for (int y = 0; y < s.h; y++)
        for (int x = 0; x < s.w; x++) {
            if (x0 + x < 0 || y0 + y < 0 || x0 + x >= dst->w || y0 + y >= dst->h) continue;
            const uint8_t *p = s.px + 4 * ((size_t)y * s.w + x);
            uint8_t *q = dst->px + 4 * ((size_t)(y0 + y) * dst->w + x0 + x);
            int a = p[3] * (255 - transparency);   /* 0 .. 65025 */
            for (int c = 0; c < 3; c++) q[c] = (uint8_t)((p[c] * a + q[c] * (65025 - a) + 32512) / 65025);
        }
    if (s.px != src->px) img_free(&s);
}

typedef struct { uint8_t *data; size_t len; } membuf_t;

static void mem_write(void *context, void *data, int size)
{
    membuf_t *m = context;
    uint8_t *grown = realloc(m->data, m->len + size);
    if (!grown) return;
    memcpy(grown + m->len, data, size);
    m->data = grown;
    m->len += size;
}

int img_encode(img_t *img, int jpg, int quality, int full, uint8_t **out, size_t *len)
{
    size_t n = (size_t)img->w * img->h;
    uint8_t *rgb = malloc(n * 3);
    membuf_t m = { NULL, 0 };
    if (!rgb) return RS_INVALID_PARAMETER;
    img_domain(img, 0, full);
    for (size_t i = 0; i < n; i++) memcpy(rgb + 3 * i, img->px + 4 * i, 3);
    int ok = jpg ? stbi_write_jpg_to_func(mem_write, &m, img->w, img->h, 3, rgb, quality ? (int)quality : 80)
                 : stbi_write_bmp_to_func(mem_write, &m, img->w, img->h, 3, rgb);
    free(rgb);
    if (!ok || !m.data) { free(m.data); return RS_GENERAL; }
    *out = m.data;
    *len = m.len;
    return RS_OK;
}

int img_load(img_t *img, const char *path)
{
    int w, h, comp;
    uint8_t *data = stbi_load(path, &w, &h, &comp, 4);
    if (!data) return RS_GENERAL;
    img->w = w; img->h = h; img->yuv = 0; img->px = data;
    return RS_OK;
}

int write_file(const char *path, const void *data, size_t len)
{
    FILE *f = fopen(path, "wb");
    if (!f) return RS_GENERAL;
    size_t done = fwrite(data, 1, len, f);
    return fclose(f) == 0 && done == len ? RS_OK : RS_GENERAL;
}
