/* Stand-in support shared by amesdk.c and cvrsdk.c: pixels, colour spaces and images for the
 * plain stand-ins of the native capture SDK and video renderer (not the real libraries). */
#ifndef PIXELS_H
#define PIXELS_H
#include <stddef.h>
#include <stdint.h>

/* Status codes: QCAP.NET.X86's ResultOfFunction. */
enum { RS_OK = 0, RS_GENERAL = 1, RS_INVALID_DEVICE = 4, RS_INVALID_PARAMETER = 5, RS_NON_SUPPORT = 6,
       RS_NEED_MORE_DATA = 10, RS_CONNECT_FAIL = 11 };

/* Colour spaces: QCAP.NET.X86's ColorSpaceTypeEnum, and the converters' RGB32 (R,G,B,alpha) and
 * BGR32 (B,G,R,alpha), which have no code of their own there. */
enum { CS_RGB24 = 0, CS_BGR24 = 1, CS_ARGB32 = 2, CS_ABGR32 = 3, CS_YUY2 = 0x32595559, CS_UYVY = 0x59565955,
       CS_YV12 = 0x32315659, CS_I420 = 0x30323449, CS_H264 = 0x34363248,
       CS_RGB32 = 0x41424752, CS_BGR32 = 0x41524742 };

/* An image: 4 bytes a pixel, R,G,B,A (yuv 0) or Y,U,V,A (yuv 1). */
typedef struct { int w, h, yuv; uint8_t *px; } img_t;

void *low_alloc(size_t n);          /* zeroed memory below 4 GB */
void low_free(void *p);
size_t frame_size(uint32_t cs, int w, int h);   /* packed; 0 for an unknown colour space or H264 */
int img_new(img_t *img, int w, int h, int yuv);
void img_free(img_t *img);
void img_fill(img_t *img, uint32_t rrggbb, int full);
int img_read(img_t *img, uint32_t cs, const uint8_t *src, int w, int h, int pitch);
int img_write(img_t *img, uint32_t cs, uint8_t *dst, int pitch, int full);
void img_domain(img_t *img, int yuv, int full);
int img_scale(const img_t *src, int sx, int sy, int sw, int sh, img_t *dst, int dw, int dh);
void img_mirror(img_t *img, int horizontal, int vertical);
void img_blend(img_t *dst, const img_t *src, int x, int y, int transparency, int full);
int img_encode(img_t *img, int jpg, int quality, int full, uint8_t **out, size_t *len);
int img_load(img_t *img, const char *path);
int write_file(const char *path, const void *data, size_t len);

#endif
