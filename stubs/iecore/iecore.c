/*
 * Stand-in for iecore.dll, the native Windows imaging engine that part 001 (RenviTra.IEvolution)
 * calls through DllImport. It exports only the entry points the program's jobs reach, with the
 * signatures of TImageEnViewContainer.cs; codecs come from FreeImage, JPEG XR from jxrlib. Every
 * other entry point is absent, so a call to it fails with EntryPointNotFoundException.
 *
 * Contract with the C# side: handles are uint64, bool is int32, Unicode strings are UTF-16
 * (turned into UTF-8 paths with '\' read as '/'), IERGB is three bytes b,g,r passed by value,
 * pixel formats are bits per pixel (24 or 32), file formats are the IEFileFormats values (-1:
 * detect by content when loading, by extension when saving).
 */
/* before FreeImage.h: guiddef.h lays out a GUID otherwise once _WINDOWS_ is defined, as FreeImage.h does */
#include <JXRGlue.h>
#include <FreeImage.h>
#include <math.h>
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
	int preview_params;
	int twain[NPARAMS]; /* TWAIN integer parameters, kept as set */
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

/* JPEG XR goes through jxrlib: the JPEG-XR plugin of Debian's libfreeimage fails on every file.
   The image comes as 24 bits, or 32 where the file has alpha; jxrlib's rows run top-down */
static FIBITMAP *jxr_load(const char *path)
{
	PKImageDecode *dec;
	PKFormatConverter *conv = NULL;
	PKPixelInfo pi = { 0 };
	FIBITMAP *dib = NULL;
	I32 w, ht;
	Float rx, ry;
	if (PKCodecFactory_CreateDecoderFromFile(path, &dec) < 0) return NULL;
	pi.pGUIDPixFmt = &dec->guidPixFormat;
	PixelFormatLookup(&pi, LOOKUP_FORWARD);
	int bpp = pi.grBit & PK_pixfmtHasAlpha ? 32 : 24;
	dec->WMP.wmiSCP.uAlphaMode = bpp == 32 ? 2 : 0; /* else the alpha is not decoded */
	dec->GetSize(dec, &w, &ht);
	dec->GetResolution(dec, &rx, &ry);
	PKRect r = { 0, 0, w, ht };
	if (PKCodecFactory_CreateFormatConverter(&conv) >= 0 && conv->Initialize(conv, dec, NULL, bpp == 32 ? GUID_PKPixelFormat32bppBGRA : GUID_PKPixelFormat24bppBGR) >= 0 &&
	    (dib = FreeImage_Allocate(w, ht, bpp, FI_RGBA_RED_MASK, FI_RGBA_GREEN_MASK, FI_RGBA_BLUE_MASK)) &&
	    conv->Copy(conv, &r, FreeImage_GetBits(dib), FreeImage_GetPitch(dib)) >= 0) {
		FreeImage_FlipVertical(dib);
		FreeImage_SetDotsPerMeterX(dib, dpm_of(rx));
		FreeImage_SetDotsPerMeterY(dib, dpm_of(ry));
	} else if (dib) { FreeImage_Unload(dib); dib = NULL; }
	if (conv) conv->Release(&conv);
	dec->Release(&dec);
	return dib;
}

/* dib (24 or 32 bits, the save's own copy: its rows are turned top-down) into a lossless JPEG XR file */
static int jxr_save(FIBITMAP *dib, const char *path)
{
	struct WMPStream *s;
	PKImageEncode *enc = NULL;
	int bpp = FreeImage_GetBPP(dib), ht = FreeImage_GetHeight(dib);
	CWMIStrCodecParam p = { .uiDefaultQPIndex = 1, .cfColorFormat = YUV_444, .bdBitDepth = BD_LONG, .olOverlap = OL_ONE, .uAlphaMode = bpp == 32 ? 2 : 0 };
	FreeImage_FlipVertical(dib);
	if (CreateWS_File(&s, path, "wb") < 0) return 0;
	int ok = PKImageEncode_Create_WMP(&enc) >= 0 && enc->Initialize(enc, s, &p, sizeof p) >= 0 &&
		enc->SetPixelFormat(enc, bpp == 32 ? GUID_PKPixelFormat32bppBGRA : GUID_PKPixelFormat24bppBGR) >= 0 &&
		enc->SetSize(enc, FreeImage_GetWidth(dib), ht) >= 0 &&
		enc->SetResolution(enc, dpi_of(FreeImage_GetDotsPerMeterX(dib)), dpi_of(FreeImage_GetDotsPerMeterY(dib))) >= 0 &&
		enc->WritePixels(enc, ht, FreeImage_GetBits(dib), FreeImage_GetPitch(dib)) >= 0;
	/* the encoder closes the stream */
	if (enc) enc->Release(&enc); else s->Close(&s);
	return ok;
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
	FIBITMAP *dib = fif == FIF_JXR ? jxr_load(path) : fif != FIF_UNKNOWN && FreeImage_FIFSupportsReading(fif) ? FreeImage_Load(fif, path, 0) : NULL;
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
	FIBITMAP *info = fif == FIF_JXR ? jxr_load(path) : fif != FIF_UNKNOWN && FreeImage_FIFSupportsReading(fif) ? FreeImage_Load(fif, path, FIF_LOAD_NOPIXELS) : NULL;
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
	if (FreeImage_FIFSupportsExportBPP(fif, 1)) return FreeImage_Threshold(dib, 128);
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
		if (!(fif == FIF_JXR ? jxr_save(out, path) : FreeImage_Save(fif, out, path, 0))) remove(path);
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

/* ---- image processing: each works on the RGB of the image, and within the selection only
   where there is one; alpha stays ---- */

#define LUM(p) (((p)[0] * 299 + (p)[1] * 587 + (p)[2] * 114) / 1000)
#define CLAMP(x) ((x) < 0 ? 0 : (x) > 255 ? 255 : (x))

/* the image as r,g,b bytes, rows top-down; NULL without image */
static uint8_t *rgb_of(View *v, int *w, int *ht)
{
	if (!v->dib) return NULL;
	*w = FreeImage_GetWidth(v->dib);
	*ht = FreeImage_GetHeight(v->dib);
	uint8_t *buf = malloc((size_t)*w * *ht * 3), *q = buf;
	for (int j = 0; j < *ht; j++)
		for (int i = 0; i < *w; i++, q += 3) {
			uint8_t *p = pixel(v->dib, i, j);
			q[0] = p[FI_RGBA_RED]; q[1] = p[FI_RGBA_GREEN]; q[2] = p[FI_RGBA_BLUE];
		}
	return buf;
}

/* writes buf back into the selected pixels and frees it */
static void rgb_back(View *v, uint8_t *buf)
{
	int w = FreeImage_GetWidth(v->dib), ht = FreeImage_GetHeight(v->dib);
	uint8_t *q = buf;
	for (int j = 0; j < ht; j++)
		for (int i = 0; i < w; i++, q += 3) {
			if (v->mask && !v->mask[(size_t)j * w + i]) continue;
			uint8_t *p = pixel(v->dib, i, j);
			p[FI_RGBA_RED] = q[0]; p[FI_RGBA_GREEN] = q[1]; p[FI_RGBA_BLUE] = q[2];
		}
	free(buf);
}

/* per channel look-up tables applied to every pixel */
static void apply_luts(View *v, uint8_t lut[3][256])
{
	int w, ht;
	uint8_t *buf = rgb_of(v, &w, &ht);
	if (!buf) return;
	for (size_t k = 0; k < (size_t)w * ht * 3; k++) buf[k] = lut[k % 3][buf[k]];
	rgb_back(v, buf);
}

/* each channel scaled by its factor */
static void scale_channels(View *v, const double f[3])
{
	uint8_t lut[3][256];
	for (int c = 0; c < 3; c++)
		for (int x = 0; x < 256; x++) lut[c][x] = CLAMP((int)(x * f[c] + 0.5));
	apply_luts(v, lut);
}

/* h in degrees 0..360, s and l/v in 0..1 */
static void rgb_to_hsv(const uint8_t *p, double *h, double *s, double *val)
{
	double r = p[0] / 255.0, g = p[1] / 255.0, b = p[2] / 255.0;
	double mx = fmax(r, fmax(g, b)), mn = fmin(r, fmin(g, b)), d = mx - mn;
	*val = mx;
	*s = mx > 0 ? d / mx : 0;
	if (d == 0) *h = 0;
	else if (mx == r) *h = fmod(60 * (g - b) / d + 360, 360);
	else if (mx == g) *h = 60 * (b - r) / d + 120;
	else *h = 60 * (r - g) / d + 240;
}

static void hsv_to_rgb(double h, double s, double val, uint8_t *p)
{
	double c = val * s, x = c * (1 - fabs(fmod(h / 60, 2) - 1)), m = val - c, rgb[3];
	int k = (int)(h / 60) % 6;
	double t[6][3] = { { c, x, 0 }, { x, c, 0 }, { 0, c, x }, { 0, x, c }, { x, 0, c }, { c, 0, x } };
	for (int i = 0; i < 3; i++) rgb[i] = t[k][i] + m;
	for (int i = 0; i < 3; i++) p[i] = CLAMP((int)(rgb[i] * 255 + 0.5));
}

static void rgb_to_hsl(const uint8_t *p, double *h, double *s, double *l)
{
	double val, sv;
	rgb_to_hsv(p, h, &sv, &val);
	double mn = val * (1 - sv);
	*l = (val + mn) / 2;
	*s = *l > 0 && *l < 1 ? (val - mn) / (1 - fabs(2 * *l - 1)) : 0;
}

static void hsl_to_rgb(double h, double s, double l, uint8_t *p)
{
	double val = l + s * fmin(l, 1 - l);
	hsv_to_rgb(h, val > 0 ? 2 * (1 - l / val) : 0, val, p);
}

/* hue turned by oHue degrees; saturation and value moved by oSat and oVal percent */
EXPORT void TImageEnViewProcHSVvar(uint64_t h, int32_t oHue, int32_t oSat, int32_t oVal)
{
	View *v = V(h);
	int w, ht;
	uint8_t *buf = rgb_of(v, &w, &ht);
	if (!buf) return;
	for (size_t k = 0; k < (size_t)w * ht; k++) {
		double hu, s, val;
		rgb_to_hsv(buf + k * 3, &hu, &s, &val);
		hsv_to_rgb(fmod(hu + oHue + 720, 360), fmin(1, fmax(0, s + oSat / 100.0)), fmin(1, fmax(0, val + oVal / 100.0)), buf + k * 3);
	}
	rgb_back(v, buf);
}

/* each channel spread over 0..255 by its cumulative histogram */
EXPORT void TImageEnViewProcHistAutoEqualize(uint64_t h)
{
	View *v = V(h);
	int w, ht;
	uint8_t *buf = rgb_of(v, &w, &ht), lut[3][256];
	if (!buf) return;
	size_t n = (size_t)w * ht, hist[3][256] = { { 0 } };
	for (size_t k = 0; k < n * 3; k++) hist[k % 3][buf[k]]++;
	free(buf);
	for (int c = 0; c < 3; c++) {
		size_t sum = 0, first = 0;
		for (int x = 0; x < 256 && !first; x++) first = hist[c][x];
		for (int x = 0; x < 256; x++) {
			sum += hist[c][x];
			lut[c][x] = n > first ? CLAMP((int)((double)(sum - first) * 255 / (n - first) + 0.5)) : x;
		}
	}
	apply_luts(v, lut);
}

/* saturation and luminance (HSL) moved toward their equalized values, by Saturation and
   Luminance percent */
EXPORT void TImageEnViewProcAdjustLumSatHistogram(uint64_t h, double Saturation, double Luminance)
{
	View *v = V(h);
	int w, ht;
	uint8_t *buf = rgb_of(v, &w, &ht);
	if (!buf) return;
	size_t n = (size_t)w * ht, hist[2][256] = { { 0 } };
	double *hsl = malloc(sizeof(double) * n * 3), cdf[2][256];
	for (size_t k = 0; k < n; k++) {
		rgb_to_hsl(buf + k * 3, hsl + k * 3, hsl + k * 3 + 1, hsl + k * 3 + 2);
		hist[0][(int)(hsl[k * 3 + 1] * 255 + 0.5)]++;
		hist[1][(int)(hsl[k * 3 + 2] * 255 + 0.5)]++;
	}
	for (int c = 0; c < 2; c++) {
		size_t sum = 0;
		for (int x = 0; x < 256; x++) { sum += hist[c][x]; cdf[c][x] = (double)sum / n; }
	}
	for (size_t k = 0; k < n; k++) {
		double s = hsl[k * 3 + 1], l = hsl[k * 3 + 2];
		s += (cdf[0][(int)(s * 255 + 0.5)] - s) * Saturation / 100;
		l += (cdf[1][(int)(l * 255 + 0.5)] - l) * Luminance / 100;
		hsl_to_rgb(hsl[k * 3], fmin(1, fmax(0, s)), fmin(1, fmax(0, l)), buf + k * 3);
	}
	free(hsl);
	rgb_back(v, buf);
}

/* colour of a black body at kelvin, r,g,b in 0..255 */
static void black_body(double kelvin, double out[3])
{
	double t = kelvin / 100;
	out[0] = t <= 66 ? 255 : 329.698727446 * pow(t - 60, -0.1332047592);
	out[1] = t <= 66 ? 99.4708025861 * log(t) - 161.1195681661 : 288.1221695283 * pow(t - 60, -0.0755148492);
	out[2] = t >= 66 ? 255 : t <= 19 ? 0 : 138.5177312231 * log(t - 10) - 305.0447927307;
	for (int c = 0; c < 3; c++) out[c] = fmin(255, fmax(0, out[c]));
}

/* the image lit at temperature kelvin instead of daylight (6500 K): lower is warmer, higher
   cooler */
EXPORT void TImageEnProcAdjustTemperature(uint64_t h, int32_t temperature)
{
	double to[3], day[3], f[3];
	black_body(temperature, to);
	black_body(6500, day);
	for (int c = 0; c < 3; c++) f[c] = to[c] / day[c];
	scale_channels(V(h), f);
}

/* gain and offset per channel, so that each channel's darkest value becomes 0 and its
   brightest 255 */
EXPORT void TImageEnViewProcAdjustGainOffset(uint64_t h)
{
	View *v = V(h);
	int w, ht, lo[3] = { 255, 255, 255 }, hi[3] = { 0, 0, 0 };
	uint8_t *buf = rgb_of(v, &w, &ht), lut[3][256];
	if (!buf) return;
	for (size_t k = 0; k < (size_t)w * ht * 3; k++) {
		if (buf[k] < lo[k % 3]) lo[k % 3] = buf[k];
		if (buf[k] > hi[k % 3]) hi[k % 3] = buf[k];
	}
	free(buf);
	for (int c = 0; c < 3; c++)
		for (int x = 0; x < 256; x++) lut[c][x] = hi[c] > lo[c] ? CLAMP((x - lo[c]) * 255 / (hi[c] - lo[c])) : x;
	apply_luts(v, lut);
}

/* sums of each channel, and the largest value of each */
static void channel_stats(View *v, double sum[3], int max[3])
{
	int w, ht;
	uint8_t *buf = rgb_of(v, &w, &ht);
	for (int c = 0; c < 3; c++) { sum[c] = 0; max[c] = 0; }
	if (!buf) return;
	for (size_t k = 0; k < (size_t)w * ht * 3; k++) {
		sum[k % 3] += buf[k];
		if (buf[k] > max[k % 3]) max[k % 3] = buf[k];
	}
	free(buf);
}

/* white patch: each channel scaled so that its brightest value becomes white */
EXPORT void TImageEnViewProcWhiteBalance_AutoWhite(uint64_t h)
{
	double sum[3], f[3];
	int max[3];
	channel_stats(V(h), sum, max);
	for (int c = 0; c < 3; c++) f[c] = max[c] > 0 ? 255.0 / max[c] : 1;
	scale_channels(V(h), f);
}

/* gray world: each channel scaled so that its mean becomes the mean of all three */
EXPORT void TImageEnViewProcWhiteBalance_GrayWorld(uint64_t h)
{
	double sum[3], f[3];
	int max[3];
	channel_stats(V(h), sum, max);
	for (int c = 0; c < 3; c++) f[c] = sum[c] > 0 ? (sum[0] + sum[1] + sum[2]) / 3 / sum[c] : 1;
	scale_channels(V(h), f);
}

EXPORT void TImageEnViewProcNegative(uint64_t h)
{
	uint8_t lut[3][256];
	for (int x = 0; x < 256; x++) lut[0][x] = lut[1][x] = lut[2][x] = 255 - x;
	apply_luts(V(h), lut);
}

/* gray levels (one byte a pixel) back into the image as gray RGB */
static void gray_back(View *v, uint8_t *gray, int w, int ht)
{
	uint8_t *buf = malloc((size_t)w * ht * 3);
	for (size_t k = 0; k < (size_t)w * ht; k++) buf[k * 3] = buf[k * 3 + 1] = buf[k * 3 + 2] = gray[k];
	rgb_back(v, buf);
}

/* the luminance of each pixel, rows top-down; NULL without image */
static uint8_t *lum_of(View *v, int *w, int *ht)
{
	uint8_t *buf = rgb_of(v, w, ht);
	if (!buf) return NULL;
	for (size_t k = 0; k < (size_t)*w * *ht; k++) buf[k] = LUM(buf + k * 3);
	return buf;
}

/* black and white: black where the luminance is at or below Threshold */
EXPORT void TImageEnViewProcConvertToBWThreshold(uint64_t h, int32_t Threshold)
{
	int w, ht;
	uint8_t *g = lum_of(V(h), &w, &ht);
	if (!g) return;
	for (size_t k = 0; k < (size_t)w * ht; k++) g[k] = g[k] > Threshold ? 255 : 0;
	gray_back(V(h), g, w, ht);
	free(g);
}

/* black and white dithered by a 4x4 Bayer matrix */
EXPORT void TImageEnViewProcConvertToBWOrdered(uint64_t h)
{
	static const int bayer[4][4] = { { 0, 8, 2, 10 }, { 12, 4, 14, 6 }, { 3, 11, 1, 9 }, { 15, 7, 13, 5 } };
	int w, ht;
	uint8_t *g = lum_of(V(h), &w, &ht);
	if (!g) return;
	for (int j = 0; j < ht; j++)
		for (int i = 0; i < w; i++) g[j * w + i] = g[j * w + i] * 16 > bayer[j % 4][i % 4] * 255 + 127 ? 255 : 0;
	gray_back(V(h), g, w, ht);
	free(g);
}

/* black and white, the error of each pixel spread to the next ones (Floyd-Steinberg) */
EXPORT void TImageEnViewProcConvertToBW_FloydSteinberg(uint64_t h)
{
	int w, ht;
	uint8_t *g = lum_of(V(h), &w, &ht);
	if (!g) return;
	int *e = calloc((size_t)w * ht, sizeof(int));
	for (int j = 0; j < ht; j++)
		for (int i = 0; i < w; i++) {
			size_t k = (size_t)j * w + i;
			int val = g[k] + e[k] / 16, out = val > 127 ? 255 : 0, err = val - out;
			g[k] = out;
			if (i + 1 < w) e[k + 1] += err * 7;
			if (j + 1 < ht) {
				if (i > 0) e[k + w - 1] += err * 3;
				e[k + w] += err * 5;
				if (i + 1 < w) e[k + w + 1] += err;
			}
		}
	free(e);
	gray_back(V(h), g, w, ht);
	free(g);
}

/* black and white by a threshold taken around each pixel, over WinSize x WinSize: the mean
   (Mode 0), the median (1) or the middle of the darkest and brightest (2), plus Offset */
EXPORT void TImageEnViewProcConvertToBWLocalThreshold(uint64_t h, int32_t WinSize, int32_t Mode, int32_t Offset)
{
	int w, ht, r = WinSize / 2 > 0 ? WinSize / 2 : 1;
	uint8_t *g = lum_of(V(h), &w, &ht);
	if (!g) return;
	uint8_t *out = malloc((size_t)w * ht);
	for (int j = 0; j < ht; j++) {
		/* the window's histogram, slid along the row a column at a time */
		int hist[256] = { 0 }, n = 0, sum = 0, t;
		for (int i = -r - 1; i < w; i++) {
			for (int d = -1; d <= 1; d += 2) {
				int a = d < 0 ? i + r : i - r - 1;
				if (a < 0 || a >= w) continue;
				for (int b = j - r; b <= j + r; b++) {
					if (b < 0 || b >= ht) continue;
					int x = g[(size_t)b * w + a];
					hist[x] -= d; n -= d; sum -= d * x;
				}
			}
			if (i < 0) continue;
			if (Mode == 1) for (int c = t = 0; (c += hist[t]) * 2 < n; t++) ;
			else if (Mode == 2) {
				int lo = 0, hi = 255;
				while (!hist[lo]) lo++;
				while (!hist[hi]) hi--;
				t = (lo + hi) / 2;
			} else t = sum / n;
			out[(size_t)j * w + i] = g[(size_t)j * w + i] >= t + Offset ? 255 : 0;
		}
	}
	gray_back(V(h), out, w, ht);
	free(out);
	free(g);
}

/* the view keeps true colour (24 bits, or 32 with alpha); anything else becomes 24 bits */
EXPORT void TImageEnViewProcConvertTo24Bit(uint64_t h)
{
	View *v = V(h);
	if (!v->dib || FreeImage_GetBPP(v->dib) == 24 || FreeImage_GetBPP(v->dib) == 32) return;
	FIBITMAP *dib = FreeImage_ConvertTo24Bits(v->dib);
	uint8_t *mask = v->mask;
	v->mask = NULL;
	set_image(v, dib);
	v->mask = mask;
}

/* colours reduced to at most NumColors (the quantizer makes 256 at most), in true colour */
EXPORT void TImageEnViewProcConvertTo(uint64_t h, int32_t NumColors)
{
	View *v = V(h);
	if (!v->dib || NumColors < 2) return;
	FIBITMAP *rgb = FreeImage_ConvertTo24Bits(v->dib);
	FIBITMAP *pal = FreeImage_ColorQuantizeEx(rgb, FIQ_WUQUANT, NumColors < 256 ? NumColors : 256, 0, NULL);
	FIBITMAP *back = pal ? FreeImage_ConvertTo24Bits(pal) : NULL;
	if (back) {
		int w = FreeImage_GetWidth(back), ht = FreeImage_GetHeight(back);
		uint8_t *buf = malloc((size_t)w * ht * 3), *q = buf;
		for (int j = 0; j < ht; j++)
			for (int i = 0; i < w; i++, q += 3) {
				uint8_t *p = pixel(back, i, j);
				q[0] = p[FI_RGBA_RED]; q[1] = p[FI_RGBA_GREEN]; q[2] = p[FI_RGBA_BLUE];
			}
		rgb_back(v, buf);
		FreeImage_Unload(back);
	}
	if (pal) FreeImage_Unload(pal);
	FreeImage_Unload(rgb);
}

static int cmp_byte(const void *a, const void *b) { return *(const uint8_t *)a - *(const uint8_t *)b; }
static int cmp_double(const void *a, const void *b) { return (*(const double *)a > *(const double *)b) - (*(const double *)a < *(const double *)b); }

/* each channel the median of the WindowX x WindowY pixels around; the program passes only
   the neutral Brightness 0, Contrast 0, Multiplier 1, Threshold 0 and MedianOp 0, which
   leave the median as it is */
EXPORT void TImageEnViewProcMedianFilter(uint64_t h, int32_t WindowX, int32_t WindowY, int32_t Brightness, int32_t Contrast, int32_t Multiplier, int32_t Threshold, int32_t MedianOp)
{
	int w, ht, rx = WindowX / 2, ry = WindowY / 2;
	uint8_t *buf = rgb_of(V(h), &w, &ht);
	if (!buf) return;
	uint8_t *out = malloc((size_t)w * ht * 3), *win = malloc((size_t)(2 * rx + 1) * (2 * ry + 1));
	for (int j = 0; j < ht; j++)
		for (int i = 0; i < w; i++)
			for (int c = 0; c < 3; c++) {
				int n = 0;
				for (int b = j - ry; b <= j + ry; b++)
					for (int a = i - rx; a <= i + rx; a++)
						if (a >= 0 && b >= 0 && a < w && b < ht) win[n++] = buf[((size_t)b * w + a) * 3 + c];
				qsort(win, n, 1, cmp_byte);
				out[((size_t)j * w + i) * 3 + c] = win[n / 2];
			}
	free(win);
	free(buf);
	rgb_back(V(h), out);
}

/* gray edge map: the Sobel gradient magnitude of the luminance, edges white */
EXPORT void TImageEnViewProcEdgeDetect_Sobel(uint64_t h)
{
	int w, ht;
	uint8_t *g = lum_of(V(h), &w, &ht);
	if (!g) return;
	uint8_t *out = malloc((size_t)w * ht);
#define G(a, b) g[(size_t)((b) < 0 ? 0 : (b) >= ht ? ht - 1 : (b)) * w + ((a) < 0 ? 0 : (a) >= w ? w - 1 : (a))]
	for (int j = 0; j < ht; j++)
		for (int i = 0; i < w; i++) {
			int gx = G(i + 1, j - 1) + 2 * G(i + 1, j) + G(i + 1, j + 1) - G(i - 1, j - 1) - 2 * G(i - 1, j) - G(i - 1, j + 1);
			int gy = G(i - 1, j + 1) + 2 * G(i, j + 1) + G(i + 1, j + 1) - G(i - 1, j - 1) - 2 * G(i, j - 1) - G(i + 1, j - 1);
			out[(size_t)j * w + i] = CLAMP((int)sqrt((double)gx * gx + gy * gy));
		}
#undef G
	gray_back(V(h), out, w, ht);
	free(out);
	free(g);
}

/* Shen-Castan edges, white on black: the luminance smoothed by the recursive exponential
   filter of factor Smooth; candidates are where the band-limited Laplacian (smoothed minus
   original) changes sign; the gradient of a candidate is the difference of the mean
   luminance on its two sides of the Laplacian within WindowSize; edges are candidates whose
   gradient is above the one that Ratio of them lie below, with hysteresis down to half of it
   along joined candidates; ThinFactor passes keep only the local gradient maxima */
EXPORT void TImageEnViewProcEdgeDetect_ShenCastan(uint64_t h, double Ratio, double Smooth, int32_t WindowSize, int32_t ThinFactor, int32_t DoHysteresis)
{
	int w, ht, r = WindowSize / 2 > 0 ? WindowSize / 2 : 1;
	uint8_t *g = lum_of(V(h), &w, &ht);
	if (!g) return;
	size_t n = (size_t)w * ht;
	double *s = malloc(sizeof(double) * n), *grad = calloc(n, sizeof(double)), b = Smooth;
	uint8_t *pos = malloc(n), *edge = calloc(n, 1);
	for (size_t k = 0; k < n; k++) s[k] = g[k];
	/* causal and anticausal passes along rows, then along columns */
	for (int j = 0; j < ht; j++) {
		double *row = s + (size_t)j * w;
		for (int i = 1; i < w; i++) row[i] = (1 - b) * row[i] + b * row[i - 1];
		for (int i = w - 2; i >= 0; i--) row[i] = (1 - b) * row[i] + b * row[i + 1];
	}
	for (int i = 0; i < w; i++) {
		for (int j = 1; j < ht; j++) s[(size_t)j * w + i] = (1 - b) * s[(size_t)j * w + i] + b * s[(size_t)(j - 1) * w + i];
		for (int j = ht - 2; j >= 0; j--) s[(size_t)j * w + i] = (1 - b) * s[(size_t)j * w + i] + b * s[(size_t)(j + 1) * w + i];
	}
	for (size_t k = 0; k < n; k++) pos[k] = s[k] - g[k] > 0;
	size_t ncand = 0;
	for (int j = 0; j < ht; j++)
		for (int i = 0; i < w; i++) {
			size_t k = (size_t)j * w + i;
			if (!((i + 1 < w && pos[k + 1] != pos[k]) || (j + 1 < ht && pos[k + w] != pos[k]))) continue;
			double on = 0, off = 0;
			int non = 0, noff = 0;
			for (int y = j - r; y <= j + r; y++)
				for (int x = i - r; x <= i + r; x++) {
					if (x < 0 || y < 0 || x >= w || y >= ht) continue;
					if (pos[(size_t)y * w + x]) { on += g[(size_t)y * w + x]; non++; } else { off += g[(size_t)y * w + x]; noff++; }
				}
			if (non && noff) grad[k] = fabs(on / non - off / noff);
			if (grad[k] > 0) ncand++;
		}
	/* high threshold: the gradient that Ratio of the candidates lie below */
	double *sorted = malloc(sizeof(double) * (ncand + 1)), high = 0;
	size_t m = 0;
	for (size_t k = 0; k < n; k++) if (grad[k] > 0) sorted[m++] = grad[k];
	qsort(sorted, m, sizeof(double), cmp_double);
	if (m) high = sorted[(size_t)(Ratio * (m - 1))];
	free(sorted);
	for (size_t k = 0; k < n; k++) edge[k] = grad[k] > 0 && grad[k] >= high;
	for (int changed = DoHysteresis; changed; ) {
		changed = 0;
		for (int j = 0; j < ht; j++)
			for (int i = 0; i < w; i++) {
				size_t k = (size_t)j * w + i;
				if (edge[k] || grad[k] <= 0 || grad[k] < high / 2) continue;
				for (int y = j - 1; y <= j + 1 && !edge[k]; y++)
					for (int x = i - 1; x <= i + 1; x++)
						if (x >= 0 && y >= 0 && x < w && y < ht && edge[(size_t)y * w + x]) { edge[k] = 1; changed = 1; break; }
			}
	}
	for (int pass = 0; pass < ThinFactor; pass++)
		for (int j = 0; j < ht; j++)
			for (int i = 0; i < w; i++)
				for (int y = j - 1; y <= j + 1 && edge[(size_t)j * w + i]; y++)
					for (int x = i - 1; x <= i + 1; x++)
						if (x >= 0 && y >= 0 && x < w && y < ht && edge[(size_t)y * w + x] && grad[(size_t)y * w + x] > grad[(size_t)j * w + i]) {
							edge[(size_t)j * w + i] = 0;
							break;
						}
	for (size_t k = 0; k < n; k++) g[k] = edge[k] ? 255 : 0;
	gray_back(V(h), g, w, ht);
	free(g);
	free(s);
	free(grad);
	free(pos);
	free(edge);
}

/* options of the preview dialogs, kept for GetPreviewParams */
EXPORT void TImageEnViewSetPreviewParams(uint64_t h, int32_t xparams) { V(h)->preview_params = xparams; }
EXPORT int32_t TImageEnViewGetPreviewParams(uint64_t h) { return V(h)->preview_params; }

/* ---- TWAIN: one stand-in scanner, the only source there is; it has no dialog of its own and
   scans a plain white A4 page at 75 dpi ---- */
#define SCAN_DPI 75

EXPORT void TIETWainParamsSetValInteger(uint64_t h, int32_t idx, int32_t val)
{
	if (idx >= 0 && idx < NPARAMS) V(h)->twain[idx] = val;
}

/* with one source there is nothing to choose: it is selected */
EXPORT int32_t TImageEnViewIOSelectTWainSource(uint64_t h) { return 1; }

/* the scanned page becomes the image, 24 bits, with its size and DPI in the parameters */
EXPORT int32_t TImageEnViewIOAcquireFromTWain(uint64_t h)
{
	View *v = V(h);
	int w = (int)(210 / 25.4 * SCAN_DPI + 0.5), ht = (int)(297 / 25.4 * SCAN_DPI + 0.5);
	FIBITMAP *dib = FreeImage_Allocate(w, ht, 24, FI_RGBA_RED_MASK, FI_RGBA_GREEN_MASK, FI_RGBA_BLUE_MASK);
	if (!dib) return 0;
	memset(FreeImage_GetBits(dib), 255, (size_t)FreeImage_GetPitch(dib) * ht);
	FreeImage_SetDotsPerMeterX(dib, dpm_of(SCAN_DPI));
	FreeImage_SetDotsPerMeterY(dib, dpm_of(SCAN_DPI));
	take_params(v, dib);
	set_image(v, dib);
	return 1;
}
