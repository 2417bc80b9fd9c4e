/*
 * Stand-in for iecore.dll, the native Windows imaging engine that part 001 (RenviTra.IEvolution)
 * calls through DllImport. It exports only the entry points the program's jobs reach, with the
 * signatures of TImageEnViewContainer.cs; codecs come from FreeImage. Every other entry point is
 * absent, so a call to it fails with EntryPointNotFoundException.
 *
 * Contract with the C# side: handles are uint64, bool is int32, Unicode strings are UTF-16
 * (turned into UTF-8 paths with '\' read as '/'), IERGB is three bytes b,g,r passed by value,
 * pixel formats are bits per pixel (24 or 32), file formats are the IEFileFormats values (-1:
 * detect by content when loading, by extension when saving).
 */
#include <FreeImage.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define EXPORT __attribute__((visibility("default")))
#define NPARAMS 128
/* integer parameter slots, as IOParams.cs numbers them */
#define P_WIDTH 2
#define P_HEIGHT 3
#define P_DPIX 4
#define P_DPIY 5
#define P_GETTHUMBNAIL 86
#define THUMB_SIZE 256

typedef struct { uint8_t b, g, r; } IERGB;

typedef struct {
	FIBITMAP *dib;      /* the image, 24 or 32 bits per pixel, FreeImage rows bottom-up */
	FIBITMAP *info;     /* header and metadata of the last file read, written again on save */
	uint8_t *mask;      /* selection, one byte per pixel, rows top-down; NULL: none */
	int params[NPARAMS];
	IERGB background;
	int legacy, simplified;
	int wand_maxfilter, wand_tolerance, wand_mode;
	int rotation_filter;
} View;

#define V(h) ((View *)(uintptr_t)(h))

/* IEFileFormats value -> FreeImage format */
static FREE_IMAGE_FORMAT fif_of(int fmt)
{
	static const FREE_IMAGE_FORMAT map[] = {
		FIF_UNKNOWN, FIF_BMP, FIF_JPEG, FIF_PNG, FIF_TIFF, FIF_GIF, FIF_ICO, FIF_TARGA,
		FIF_PPM, FIF_JP2, FIF_J2K, FIF_WBMP, FIF_JXR, FIF_WEBP, FIF_PSD
	};
	return fmt > 0 && fmt < (int)(sizeof map / sizeof map[0]) ? map[fmt] : FIF_UNKNOWN;
}

/* UTF-16 -> UTF-8, with '\' turned into '/'; the result is malloc'd */
static char *path_of(const uint16_t *s)
{
	size_t n = 0;
	while (s && s[n]) n++;
	char *out = malloc(n * 3 + 1), *o = out;
	for (size_t i = 0; i < n; i++) {
		uint32_t c = s[i];
		if (c >= 0xD800 && c < 0xDC00 && i + 1 < n && s[i + 1] >= 0xDC00 && s[i + 1] < 0xE000)
			c = 0x10000 + ((c - 0xD800) << 10) + (s[++i] - 0xDC00);
		if (c == '\\') c = '/';
		if (c < 0x80) *o++ = c;
		else if (c < 0x800) { *o++ = 0xC0 | c >> 6; *o++ = 0x80 | (c & 63); }
		else if (c < 0x10000) { *o++ = 0xE0 | c >> 12; *o++ = 0x80 | (c >> 6 & 63); *o++ = 0x80 | (c & 63); }
		else { *o++ = 0xF0 | c >> 18; *o++ = 0x80 | (c >> 12 & 63); *o++ = 0x80 | (c >> 6 & 63); *o++ = 0x80 | (c & 63); }
	}
	*o = 0;
	return out;
}

static int dpi_of(unsigned dpm) { return (int)(dpm * 0.0254 + 0.5); }
static unsigned dpm_of(int dpi) { return (unsigned)(dpi / 0.0254 + 0.5); }

/* size and DPI of a file into the parameters */
static void take_params(View *v, FIBITMAP *dib)
{
	v->params[P_WIDTH] = FreeImage_GetWidth(dib);
	v->params[P_HEIGHT] = FreeImage_GetHeight(dib);
	v->params[P_DPIX] = dpi_of(FreeImage_GetDotsPerMeterX(dib));
	v->params[P_DPIY] = dpi_of(FreeImage_GetDotsPerMeterY(dib));
}

static void set_image(View *v, FIBITMAP *dib)
{
	if (v->dib) FreeImage_Unload(v->dib);
	v->dib = dib;
	free(v->mask);
	v->mask = NULL;
}

/* the image as the view keeps it: 32 bits where there is alpha, else 24 */
static FIBITMAP *normalize(FIBITMAP *src)
{
	FIBITMAP *std = NULL, *out;
	FREE_IMAGE_TYPE t = FreeImage_GetImageType(src);
	if (t != FIT_BITMAP && t != FIT_RGB16 && t != FIT_RGBA16) src = std = FreeImage_ConvertToStandardType(src, TRUE);
	if (!src) return NULL;
	out = FreeImage_IsTransparent(src) || FreeImage_GetBPP(src) == 32 || t == FIT_RGBA16 ? FreeImage_ConvertTo32Bits(src) : FreeImage_ConvertTo24Bits(src);
	if (out) {
		FreeImage_SetDotsPerMeterX(out, FreeImage_GetDotsPerMeterX(src));
		FreeImage_SetDotsPerMeterY(out, FreeImage_GetDotsPerMeterY(src));
	}
	if (std) FreeImage_Unload(std);
	return out;
}

static FREE_IMAGE_FORMAT detect(const char *path)
{
	FREE_IMAGE_FORMAT fif = FreeImage_GetFileType(path, 0);
	return fif != FIF_UNKNOWN ? fif : FreeImage_GetFIFFromFilename(path);
}

static uint8_t *pixel(FIBITMAP *dib, int x, int y)
{
	return FreeImage_GetScanLine(dib, FreeImage_GetHeight(dib) - 1 - y) + x * (FreeImage_GetBPP(dib) / 8);
}

EXPORT uint64_t TImageEnViewContainerCreate(void *parent)
{
	View *v = calloc(1, sizeof(View));
	v->background.r = v->background.g = v->background.b = 255;
	return (uint64_t)(uintptr_t)v;
}

EXPORT void TImageEnViewContainerDestroy(uint64_t h)
{
	View *v = V(h);
	set_image(v, NULL);
	if (v->info) FreeImage_Unload(v->info);
	free(v);
}

/* layers: a loaded file is one layer at 0,0, fully opaque and visible, with nothing to fix */
EXPORT int32_t TImageEnViewGetSet_LayersRotationFilter(uint64_t h, int32_t doset, int32_t value)
{
	if (doset) V(h)->rotation_filter = value;
	return V(h)->rotation_filter;
}
EXPORT int32_t TImageEnViewLayersGetCount(uint64_t h) { return V(h)->dib ? 1 : 0; }
EXPORT int32_t TImageEnViewLayersGetCurrent(uint64_t h) { return 0; }
EXPORT void TImageEnViewLayersSetCurrent(uint64_t h, int32_t val) { }
EXPORT void TImageEnViewLayersFixRotations(uint64_t h, int32_t l) { }
EXPORT void TImageEnViewLayersFixBorders(uint64_t h, int32_t l) { }
EXPORT double TImageEnViewLayersGetSetOpacity(uint64_t h, int32_t idx, int32_t doset, double val) { return 1.0; }
EXPORT int32_t TImageEnViewLayerGetPosXY(uint64_t h, int32_t idx, int32_t posidx) { return 0; }
EXPORT int32_t TImageEnViewLayerGetVisible(uint64_t h, int32_t idx) { return 1; }

EXPORT void TImageEnViewSetLegacyBitmap(uint64_t h, int32_t val) { V(h)->legacy = val; }
EXPORT void TImageEnViewIOSetSimplifiedParamsDialogs(uint64_t h, int32_t val) { V(h)->simplified = val; }
EXPORT void TImageEnViewSetBackground(uint64_t h, IERGB color) { V(h)->background = color; }

/* the parameters live in the view, so the dictionary is the view itself */
EXPORT uint64_t TIOParamsValsGetDict(uint64_t h) { return h; }

EXPORT void TIOParamsValsSetValInteger(uint64_t h, int32_t idx, int32_t val)
{
	if (idx >= 0 && idx < NPARAMS) V(h)->params[idx] = val;
}

EXPORT int32_t TIOParamsValsGetValInteger(uint64_t h, int32_t idx)
{
	return idx >= 0 && idx < NPARAMS ? V(h)->params[idx] : 0;
}

EXPORT int32_t TImageEnViewGetBitmapWidth(uint64_t h) { return V(h)->dib ? FreeImage_GetWidth(V(h)->dib) : 0; }
EXPORT int32_t TImageEnViewGetBitmapHeight(uint64_t h) { return V(h)->dib ? FreeImage_GetHeight(V(h)->dib) : 0; }
EXPORT int32_t TImageEnViewGetPixelFormat(uint64_t h) { return V(h)->dib ? FreeImage_GetBPP(V(h)->dib) : 0; }

/* rows of 24 or 32 bits, blue first; origin 0 means the first row is the top one */
EXPORT void TIEBitmapCopyFromMemory(uint64_t h, const uint8_t *src, int32_t w, int32_t ht, int32_t fmt, int32_t origin, int32_t rowlen)
{
	if (fmt != 24 && fmt != 32) return;
	FIBITMAP *dib = FreeImage_Allocate(w, ht, fmt, FI_RGBA_RED_MASK, FI_RGBA_GREEN_MASK, FI_RGBA_BLUE_MASK);
	for (int y = 0; y < ht; y++)
		memcpy(FreeImage_GetScanLine(dib, origin ? y : ht - 1 - y), src + (size_t)y * rowlen, (size_t)w * fmt / 8);
	set_image(V(h), dib);
}

/* rows top-down into a buffer of rowlen bytes per row */
EXPORT void TImageEnViewCopyBitmapToBuffer(uint64_t h, uint8_t *dest, int32_t rowlen)
{
	FIBITMAP *dib = V(h)->dib;
	if (!dib) return;
	int ht = FreeImage_GetHeight(dib);
	size_t line = FreeImage_GetLine(dib) < (unsigned)rowlen ? FreeImage_GetLine(dib) : (unsigned)rowlen;
	for (int y = 0; y < ht; y++)
		memcpy(dest + (size_t)y * rowlen, FreeImage_GetScanLine(dib, ht - 1 - y), line);
}

EXPORT void TImageEnViewIOLoadFromFile(uint64_t h, const uint16_t *name, int32_t fmt)
{
	View *v = V(h);
	char *path = path_of(name);
	FREE_IMAGE_FORMAT fif = fmt >= 0 ? fif_of(fmt) : detect(path);
	FIBITMAP *dib = fif != FIF_UNKNOWN && FreeImage_FIFSupportsReading(fif) ? FreeImage_Load(fif, path, 0) : NULL;
	free(path);
	if (!dib) return;
	take_params(v, dib);
	if (v->params[P_GETTHUMBNAIL]) {
		/* the thumbnail stored in the file, else a reduced copy */
		FIBITMAP *thumb = FreeImage_GetThumbnail(dib) ? FreeImage_Clone(FreeImage_GetThumbnail(dib)) : FreeImage_MakeThumbnail(dib, THUMB_SIZE, TRUE);
		if (thumb) { FreeImage_Unload(dib); dib = thumb; }
	}
	set_image(v, normalize(dib));
	FreeImage_Unload(dib);
}

EXPORT void TImageEnViewIOParamsFromFile(uint64_t h, const uint16_t *name)
{
	View *v = V(h);
	char *path = path_of(name);
	FREE_IMAGE_FORMAT fif = detect(path);
	FIBITMAP *info = fif != FIF_UNKNOWN && FreeImage_FIFSupportsReading(fif) ? FreeImage_Load(fif, path, FIF_LOAD_NOPIXELS) : NULL;
	free(path);
	if (!info) return;
	take_params(v, info);
	if (v->info) FreeImage_Unload(v->info);
	v->info = info;
}

/* a copy of the image in a depth the format can write, or NULL */
static FIBITMAP *for_format(FIBITMAP *dib, FREE_IMAGE_FORMAT fif)
{
	int bpp = FreeImage_GetBPP(dib);
	if (FreeImage_FIFSupportsExportBPP(fif, bpp)) return FreeImage_Clone(dib);
	if (bpp == 32 && FreeImage_FIFSupportsExportBPP(fif, 24)) return FreeImage_ConvertTo24Bits(dib);
	if (FreeImage_FIFSupportsExportBPP(fif, 8)) {
		FIBITMAP *rgb = bpp == 24 ? dib : FreeImage_ConvertTo24Bits(dib);
		FIBITMAP *out = FreeImage_ColorQuantize(rgb, FIQ_WUQUANT);
		if (rgb != dib) FreeImage_Unload(rgb);
		return out;
	}
	return NULL;
}

/* writes nothing where the format is unknown or can't be written */
EXPORT void TImageEnViewIOSaveToFile(uint64_t h, const uint16_t *name, int32_t fmt)
{
	View *v = V(h);
	if (!v->dib) return;
	char *path = path_of(name);
	FREE_IMAGE_FORMAT fif = fmt >= 0 ? fif_of(fmt) : FreeImage_GetFIFFromFilename(path);
	FIBITMAP *out = fif != FIF_UNKNOWN && FreeImage_FIFSupportsWriting(fif) ? for_format(v->dib, fif) : NULL;
	if (out) {
		if (v->info) FreeImage_CloneMetadata(out, v->info);
		if (v->params[P_DPIX] > 0) FreeImage_SetDotsPerMeterX(out, dpm_of(v->params[P_DPIX]));
		if (v->params[P_DPIY] > 0) FreeImage_SetDotsPerMeterY(out, dpm_of(v->params[P_DPIY]));
		if (!FreeImage_Save(fif, out, path, 0)) remove(path);
		FreeImage_Unload(out);
	}
	free(path);
}

/* number of distinct RGB colours */
EXPORT int32_t TImageEnViewProcCalcImageNumColors(uint64_t h)
{
	FIBITMAP *dib = V(h)->dib;
	if (!dib) return 0;
	uint8_t *seen = calloc(1 << 21, 1);
	int w = FreeImage_GetWidth(dib), ht = FreeImage_GetHeight(dib), n = 0;
	for (int y = 0; y < ht; y++)
		for (int x = 0; x < w; x++) {
			uint8_t *p = pixel(dib, x, y);
			uint32_t c = p[FI_RGBA_RED] << 16 | p[FI_RGBA_GREEN] << 8 | p[FI_RGBA_BLUE];
			if (!(seen[c >> 3] & 1 << (c & 7))) { seen[c >> 3] |= 1 << (c & 7); n++; }
		}
	free(seen);
	return n;
}

EXPORT void TImageEnViewSetMagicWandMaxFilter(uint64_t h, int32_t val) { V(h)->wand_maxfilter = val; }
EXPORT void TImageEnViewSetMagicWandTolerance(uint64_t h, int32_t val) { V(h)->wand_tolerance = val; }
EXPORT void TImageEnViewSetMagicWandMode(uint64_t h, int32_t mode) { V(h)->wand_mode = mode; }

static int near(const uint8_t *p, const uint8_t *q, int tol)
{
	return abs(p[0] - q[0]) <= tol && abs(p[1] - q[1]) <= tol && abs(p[2] - q[2]) <= tol;
}

/* selects the pixels within the tolerance of the one at x,y: joined to it (mode 0) or
   anywhere (mode 1); with the max filter the selection grows by one pixel all round */
EXPORT void TImageEnViewSelectMagicWand(uint64_t h, int32_t x, int32_t y, int32_t op)
{
	View *v = V(h);
	FIBITMAP *dib = v->dib;
	free(v->mask);
	v->mask = NULL;
	if (!dib) return;
	int w = FreeImage_GetWidth(dib), ht = FreeImage_GetHeight(dib), tol = v->wand_tolerance;
	if (x < 0 || y < 0 || x >= w || y >= ht) return;
	uint8_t seed[3], *m = calloc((size_t)w * ht, 1);
	memcpy(seed, pixel(dib, x, y), 3);
	if (v->wand_mode == 1) {
		for (int j = 0; j < ht; j++)
			for (int i = 0; i < w; i++) m[(size_t)j * w + i] = near(pixel(dib, i, j), seed, tol);
	} else {
		int *stack = malloc(sizeof(int) * w * ht), top = 0;
		m[(size_t)y * w + x] = 1;
		stack[top++] = y * w + x;
		while (top) {
			int k = stack[--top], i = k % w, j = k / w;
			int nb[4][2] = { { i - 1, j }, { i + 1, j }, { i, j - 1 }, { i, j + 1 } };
			for (int d = 0; d < 4; d++) {
				int a = nb[d][0], b = nb[d][1];
				if (a < 0 || b < 0 || a >= w || b >= ht || m[(size_t)b * w + a]) continue;
				if (!near(pixel(dib, a, b), seed, tol)) continue;
				m[(size_t)b * w + a] = 1;
				stack[top++] = b * w + a;
			}
		}
		free(stack);
	}
	if (v->wand_maxfilter) {
		uint8_t *g = calloc((size_t)w * ht, 1);
		for (int j = 0; j < ht; j++)
			for (int i = 0; i < w; i++)
				for (int b = j - 1; b <= j + 1 && !g[(size_t)j * w + i]; b++)
					for (int a = i - 1; a <= i + 1; a++)
						if (a >= 0 && b >= 0 && a < w && b < ht && m[(size_t)b * w + a]) { g[(size_t)j * w + i] = 1; break; }
		free(m);
		m = g;
	}
	v->mask = m;
}

/* within the selection (everything when there is none), pixels between begin and end on
   each channel become cast */
EXPORT void TImageEnViewProcCastColorRange(uint64_t h, IERGB begin, IERGB end, IERGB cast)
{
	View *v = V(h);
	if (!v->dib) return;
	int w = FreeImage_GetWidth(v->dib), ht = FreeImage_GetHeight(v->dib);
	for (int j = 0; j < ht; j++)
		for (int i = 0; i < w; i++) {
			uint8_t *p = pixel(v->dib, i, j);
			if (v->mask && !v->mask[(size_t)j * w + i]) continue;
			if (p[FI_RGBA_BLUE] < begin.b || p[FI_RGBA_BLUE] > end.b || p[FI_RGBA_GREEN] < begin.g || p[FI_RGBA_GREEN] > end.g ||
			    p[FI_RGBA_RED] < begin.r || p[FI_RGBA_RED] > end.r) continue;
			p[FI_RGBA_BLUE] = cast.b;
			p[FI_RGBA_GREEN] = cast.g;
			p[FI_RGBA_RED] = cast.r;
		}
}

/* box[0..3] = left, top, right, bottom (right and bottom exclusive); all 0 without selection */
static void bounding_box(View *v, int box[4])
{
	memset(box, 0, sizeof(int) * 4);
	if (!v->mask) return;
	int w = FreeImage_GetWidth(v->dib), ht = FreeImage_GetHeight(v->dib), any = 0;
	for (int j = 0; j < ht; j++)
		for (int i = 0; i < w; i++) {
			if (!v->mask[(size_t)j * w + i]) continue;
			if (!any || i < box[0]) box[0] = i;
			if (!any || j < box[1]) box[1] = j;
			if (!any || i + 1 > box[2]) box[2] = i + 1;
			if (!any || j + 1 > box[3]) box[3] = j + 1;
			any = 1;
		}
}

EXPORT int32_t TImageEnViewGetSelectBoundingBox(uint64_t h, int32_t pos)
{
	int box[4];
	bounding_box(V(h), box);
	return pos >= 0 && pos < 4 ? box[pos] : 0;
}

/* the bounding box of the selection (the whole image without one) into dest; pixels outside
   the selection take this view's background */
EXPORT void TImageEnViewCopySelectionToBitmap(uint64_t h, uint64_t desth)
{
	View *v = V(h), *d = V(desth);
	if (!v->dib) return;
	int box[4];
	bounding_box(v, box);
	if (!v->mask) { box[2] = FreeImage_GetWidth(v->dib); box[3] = FreeImage_GetHeight(v->dib); }
	int w = FreeImage_GetWidth(v->dib), bpp = FreeImage_GetBPP(v->dib), bw = box[2] - box[0], bh = box[3] - box[1];
	if (bw <= 0 || bh <= 0) return;
	FIBITMAP *out = FreeImage_Allocate(bw, bh, bpp, FI_RGBA_RED_MASK, FI_RGBA_GREEN_MASK, FI_RGBA_BLUE_MASK);
	for (int j = 0; j < bh; j++)
		for (int i = 0; i < bw; i++) {
			uint8_t *q = pixel(out, i, j), *p = pixel(v->dib, box[0] + i, box[1] + j);
			if (!v->mask || v->mask[(size_t)(box[1] + j) * w + box[0] + i]) { memcpy(q, p, bpp / 8); continue; }
			q[FI_RGBA_BLUE] = v->background.b;
			q[FI_RGBA_GREEN] = v->background.g;
			q[FI_RGBA_RED] = v->background.r;
			if (bpp == 32) q[FI_RGBA_ALPHA] = 255;
		}
	FreeImage_SetDotsPerMeterX(out, FreeImage_GetDotsPerMeterX(v->dib));
	FreeImage_SetDotsPerMeterY(out, FreeImage_GetDotsPerMeterY(v->dib));
	set_image(d, out);
}
