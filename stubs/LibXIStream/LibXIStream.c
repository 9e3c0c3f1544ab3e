/*
 * Stand-in for the capture card's native SDK (LibXIStream and LibXIProperty), written for this
 * project so that the example and the tests of 001_XICaptureCSharp run on a machine with no card:
 * there is no card and no driver behind it. It shows one video device and one audio device; video
 * frames and audio samples are computed patterns, made on threads at the rate that was set.
 * The same source is built twice, once under each library's name, so a property handle made by
 * one library is read by the other (a handle is a pointer to a struct defined here).
 * Strings cross as UTF-16, 2 bytes a char, as the C# side marshals them; the serial number is
 * ANSI (char). Functions return 0 (XI_NO_ERROR) on success and nonzero on errors.
 * Only the functions that the example and the tests call are here.
 */
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define XI_NO_ERROR 0
#define XI_ERR_HANDLE 1 /* null handle or a handle of another kind */
#define XI_ERR_ARG 2    /* argument or format out of range */
#define XI_ERR_STATE 3  /* call out of order (no format set, not started, no frame yet...) */
#define XI_ERR_FILE 4   /* file could not be opened or written */

enum { MAGIC_CAPTURE = 0x58494301, MAGIC_PROPERTY, MAGIC_ENCODER, MAGIC_MUXER, MAGIC_STREAM, MAGIC_AUDIO, MAGIC_RENDERER };
enum { XI_ADAPTER_XI100XE = 2, XI_DEVICE_HDVIDEO_CAPTURE = 2 };
enum { XI_COLOR_RGB24 = 1, XI_COLOR_RGB32, XI_COLOR_YUYV, XI_COLOR_YVYU, XI_COLOR_UYVY, XI_COLOR_VYUY, XI_COLOR_I420 };
enum { XIPHD_INPUT_HDMI_CH4 = 10 };

typedef uint16_t wchar16;
typedef struct { uint32_t d1; uint16_t d2, d3; uint8_t d4[8]; } GUID16;
typedef struct { int32_t left, top, right, bottom; } RECT;
typedef struct {
    int32_t adapterModel, deviceType;
    wchar16 szName[256], szDShowID[256];
    int32_t cxMin, cxMax, cxGranularity, cyMin, cyMax, cyGranularity, nFrameDurationMin, nFrameDurationMax;
    uint32_t dwColorFormatMasks;
} VIDEO_CAPTURE_INFO_EX;
typedef struct { wchar16 szName[256]; GUID16 guid; } AUDIO_CAPTURE_INFO;
typedef struct {
    uint16_t wFormatTag, nChannels;
    uint32_t nSamplesPerSec, nAvgBytesPerSec;
    uint16_t nBlockAlign, wBitsPerSample, cbSize;
} WAVEFORMATEX;

typedef void (*VIDEO_CB)(void *pbyImage, int cbImageStride, void *pvParam);
typedef void (*H264_CB)(void *pbFrame, int cbFrame, void *pbFrameInfo, int cbFrameInfo, void *pvParam);
typedef void (*AAC_CB)(void *pbFrame, int cbFrame, void *pvParam);
typedef void (*METER_CB)(int nLeftValue, int nRightValue, void *pvParam);

/* A device's state; property handles point here, so it is kept per device. */
typedef struct { VIDEO_CAPTURE_INFO_EX info; int inputType; char serial[32]; } VIDEO_DEVICE;

typedef struct {
    int magic, fmt, cx, cy, duration, level, cbExtra;
    uint8_t extra[16];
    int64_t frames;
    H264_CB cb;
    void *param;
} ENCODER;

typedef struct {
    int magic;
    VIDEO_DEVICE *dev;
    int fmt, cx, cy, duration, stride, size, running;
    int64_t frames;
    uint8_t *frame;
    VIDEO_CB cb;
    void *param;
    ENCODER *enc;
    pthread_mutex_t lock;
    pthread_t thread;
} CAPTURE;

typedef struct { int magic; VIDEO_DEVICE *dev; } PROPERTY;

typedef struct MUXER MUXER;
typedef struct { int magic; MUXER *mux; } STREAM;
struct MUXER { int magic, timescale, nstreams; FILE *f; pthread_mutex_t lock; STREAM streams[4]; };

typedef struct {
    int magic, rate, channels, spf, buffered, running;
    int64_t pos;
    int16_t *samples;
    WAVEFORMATEX wfx;
    METER_CB meter;
    void *meterParam;
    AAC_CB aac;
    void *aacParam;
    pthread_mutex_t lock;
    pthread_t thread;
} AUDIO;

typedef struct { int magic, fmt, cx, cy, size; uint8_t *image; RECT src, dest; } RENDERER;

static int g_initialized;
static VIDEO_DEVICE g_video;
static AUDIO_CAPTURE_INFO g_audio;

static int is_handle(const void *h, int magic) { return h && *(const int *)h == magic; }

static void to_w(wchar16 *dst, int n, const char *src)
{
    int i;
    for (i = 0; i < n - 1 && src[i]; i++)
        dst[i] = (unsigned char)src[i];
    dst[i] = 0;
}

/* UTF-16 (as from Marshal.StringToHGlobalUni) to UTF-8 for the file system. */
static int to_utf8(const wchar16 *s, char *out, size_t n)
{
    size_t k = 0;
    if (!s)
        return -1;
    for (; *s; s++) {
        uint32_t c = *s;
        if (c >= 0xD800 && c < 0xDC00 && s[1] >= 0xDC00 && s[1] < 0xE000) {
            c = 0x10000 + ((c - 0xD800) << 10) + (s[1] - 0xDC00);
            s++;
        }
        if (k + 5 > n)
            return -1;
        if (c < 0x80) {
            out[k++] = (char)c;
        } else if (c < 0x800) {
            out[k++] = (char)(0xC0 | c >> 6);
            out[k++] = (char)(0x80 | (c & 0x3F));
        } else if (c < 0x10000) {
            out[k++] = (char)(0xE0 | c >> 12);
            out[k++] = (char)(0x80 | (c >> 6 & 0x3F));
            out[k++] = (char)(0x80 | (c & 0x3F));
        } else {
            out[k++] = (char)(0xF0 | c >> 18);
            out[k++] = (char)(0x80 | (c >> 12 & 0x3F));
            out[k++] = (char)(0x80 | (c >> 6 & 0x3F));
            out[k++] = (char)(0x80 | (c & 0x3F));
        }
    }
    out[k] = 0;
    return 0;
}

static int row_bytes(int fmt, int cx)
{
    switch (fmt) {
    case XI_COLOR_RGB24: return cx * 3;
    case XI_COLOR_RGB32: return cx * 4;
    case XI_COLOR_YUYV: case XI_COLOR_YVYU: case XI_COLOR_UYVY: case XI_COLOR_VYUY: return cx * 2;
    case XI_COLOR_I420: return cx; /* luma row; the two chroma planes follow at half width and height */
    default: return 0;
    }
}

static int frame_size(int fmt, int cx, int cy)
{
    return fmt == XI_COLOR_I420 ? cx * cy * 3 / 2 : row_bytes(fmt, cx) * cy;
}

static void sleep_ns(int64_t ns)
{
    struct timespec ts = { (time_t)(ns / 1000000000), (long)(ns % 1000000000) };
    nanosleep(&ts, NULL);
}

static void enumerate(void)
{
    VIDEO_CAPTURE_INFO_EX *v = &g_video.info;
    char id[64];
    uint32_t hash = 2166136261u;
    int i;

    snprintf(id, sizeof id, "@stand-in:video:%d", 0);
    v->adapterModel = XI_ADAPTER_XI100XE;
    v->deviceType = XI_DEVICE_HDVIDEO_CAPTURE;
    to_w(v->szName, 256, "XI Stand-in Video Capture 1");
    to_w(v->szDShowID, 256, id);
    v->cxMin = 64; v->cxMax = 1920; v->cxGranularity = 4;
    v->cyMin = 48; v->cyMax = 1080; v->cyGranularity = 2;
    v->nFrameDurationMin = 166666;   /* 60 fps, in 100-ns units */
    v->nFrameDurationMax = 10000000; /* 1 fps */
    v->dwColorFormatMasks = 0;
    for (i = XI_COLOR_RGB24; i <= XI_COLOR_I420; i++)
        v->dwColorFormatMasks |= 1u << i;
    for (i = 0; id[i]; i++)
        hash = (hash ^ (unsigned char)id[i]) * 16777619u;
    snprintf(g_video.serial, sizeof g_video.serial, "XIS%08X", (unsigned)hash);

    to_w(g_audio.szName, 256, "XI Stand-in Audio Capture 1");
    g_audio.guid.d1 = 0x58495341; /* "XISA" */
    g_audio.guid.d2 = 0;
    g_audio.guid.d3 = 1;
    memset(g_audio.guid.d4, 0, 8);
}

/* ---- Library ---- */

int XIS_Initialize(void) { enumerate(); g_initialized = 1; return XI_NO_ERROR; }
void XIS_Uninitialize(void) { g_initialized = 0; }
int XIS_RefreshDevices(void) { if (!g_initialized) return XI_ERR_STATE; enumerate(); return XI_NO_ERROR; }
int XIS_GetVideoCaptureCount(void) { return g_initialized ? 1 : 0; }

int XIS_GetVideoCaptureInfoEx(int iDevice, VIDEO_CAPTURE_INFO_EX *p)
{
    if (!g_initialized || iDevice != 0 || !p)
        return XI_ERR_ARG;
    *p = g_video.info;
    return XI_NO_ERROR;
}

/* ---- Video capture ---- */

void *XIS_OpenVideoCapture(const wchar16 *szDShowID)
{
    char want[256], have[256];
    CAPTURE *c;
    if (!g_initialized || to_utf8(szDShowID, want, sizeof want) || to_utf8(g_video.info.szDShowID, have, sizeof have) || strcmp(want, have))
        return NULL;
    c = calloc(1, sizeof *c);
    c->magic = MAGIC_CAPTURE;
    c->dev = &g_video;
    pthread_mutex_init(&c->lock, NULL);
    return c;
}

static int test_format(const VIDEO_CAPTURE_INFO_EX *v, int fmt, int cx, int cy, int duration)
{
    if (fmt < XI_COLOR_RGB24 || fmt > XI_COLOR_I420 || !(v->dwColorFormatMasks >> fmt & 1))
        return XI_ERR_ARG;
    if (cx < v->cxMin || cx > v->cxMax || (cx - v->cxMin) % v->cxGranularity)
        return XI_ERR_ARG;
    if (cy < v->cyMin || cy > v->cyMax || (cy - v->cyMin) % v->cyGranularity)
        return XI_ERR_ARG;
    if (duration < v->nFrameDurationMin || duration > v->nFrameDurationMax)
        return XI_ERR_ARG;
    return XI_NO_ERROR;
}

int XIS_TestVideoCaptureFormat(CAPTURE *c, int fmt, int cx, int cy, int duration)
{
    if (!is_handle(c, MAGIC_CAPTURE))
        return XI_ERR_HANDLE;
    return test_format(&c->dev->info, fmt, cx, cy, duration);
}

int XIS_SetVideoCaptureFormat(CAPTURE *c, int fmt, int cx, int cy, int duration)
{
    int err;
    if (!is_handle(c, MAGIC_CAPTURE))
        return XI_ERR_HANDLE;
    if ((err = test_format(&c->dev->info, fmt, cx, cy, duration)))
        return err;
    if (c->running)
        return XI_ERR_STATE;
    c->fmt = fmt; c->cx = cx; c->cy = cy; c->duration = duration;
    c->stride = row_bytes(fmt, cx);
    c->size = frame_size(fmt, cx, cy);
    c->frame = realloc(c->frame, c->size);
    c->frames = 0;
    return XI_NO_ERROR;
}

int XIS_SetVideoCaptureCallback(CAPTURE *c, VIDEO_CB cb, void *param)
{
    if (!is_handle(c, MAGIC_CAPTURE))
        return XI_ERR_HANDLE;
    pthread_mutex_lock(&c->lock);
    c->cb = cb;
    c->param = param;
    pthread_mutex_unlock(&c->lock);
    return XI_NO_ERROR;
}

static void encode(ENCODER *e, uint8_t *frame, int size)
{
    /* Frame info: time stamp in 100-ns units, frame index, key frame flag (one in 30). */
    struct { int64_t timestamp; int32_t index; int32_t keyFrame; } info;
    info.timestamp = e->frames * e->duration;
    info.index = (int32_t)e->frames;
    info.keyFrame = e->frames % 30 == 0;
    e->frames++;
    if (e->cb)
        e->cb(frame, size, &info, (int)sizeof info, e->param);
}

static void *capture_thread(void *arg)
{
    CAPTURE *c = arg;
    for (;;) {
        VIDEO_CB cb;
        void *param;
        ENCODER *enc;
        int x, y;
        pthread_mutex_lock(&c->lock);
        if (!c->running) {
            pthread_mutex_unlock(&c->lock);
            break;
        }
        /* A moving gradient: each byte from its position and the frame number. */
        for (y = 0; y < c->size / c->stride; y++)
            for (x = 0; x < c->stride; x++)
                c->frame[(size_t)y * c->stride + x] = (uint8_t)(x + y + c->frames);
        c->frames++;
        cb = c->cb; param = c->param; enc = c->enc;
        pthread_mutex_unlock(&c->lock);
        if (cb)
            cb(c->frame, c->stride, param);
        if (enc)
            encode(enc, c->frame, c->size);
        sleep_ns((int64_t)c->duration * 100);
    }
    return NULL;
}

int XIS_StartVideoCapture(CAPTURE *c)
{
    if (!is_handle(c, MAGIC_CAPTURE))
        return XI_ERR_HANDLE;
    if (!c->size || c->running)
        return XI_ERR_STATE;
    c->running = 1;
    if (pthread_create(&c->thread, NULL, capture_thread, c)) {
        c->running = 0;
        return XI_ERR_STATE;
    }
    return XI_NO_ERROR;
}

static void stop_thread(pthread_mutex_t *lock, int *running, pthread_t thread)
{
    pthread_mutex_lock(lock);
    *running = 0;
    pthread_mutex_unlock(lock);
    pthread_join(thread, NULL);
}

int XIS_StopVideoCapture(CAPTURE *c)
{
    if (!is_handle(c, MAGIC_CAPTURE))
        return XI_ERR_HANDLE;
    if (!c->running)
        return XI_ERR_STATE;
    stop_thread(&c->lock, &c->running, c->thread);
    return XI_NO_ERROR;
}

int XIS_IsVideoCaptureStarted(CAPTURE *c) { return is_handle(c, MAGIC_CAPTURE) && c->running; }

void XIS_CloseVideoCapture(CAPTURE *c)
{
    if (!is_handle(c, MAGIC_CAPTURE))
        return;
    if (c->running)
        stop_thread(&c->lock, &c->running, c->thread);
    pthread_mutex_destroy(&c->lock);
    free(c->frame);
    c->magic = 0;
    free(c);
}

/* Writes the current frame's bytes, as they are, to the file (nQuality 1..100 is only checked). */
int XIS_VideoCaptureCreateSnapShot(CAPTURE *c, const wchar16 *lpszFilePath, int nQuality)
{
    char path[4096];
    FILE *f;
    int err = XI_NO_ERROR;
    if (!is_handle(c, MAGIC_CAPTURE))
        return XI_ERR_HANDLE;
    if (nQuality < 1 || nQuality > 100 || to_utf8(lpszFilePath, path, sizeof path))
        return XI_ERR_ARG;
    pthread_mutex_lock(&c->lock);
    if (!c->frames)
        err = XI_ERR_STATE;
    else if (!(f = fopen(path, "wb")))
        err = XI_ERR_FILE;
    else {
        if (fwrite(c->frame, 1, c->size, f) != (size_t)c->size)
            err = XI_ERR_FILE;
        if (fclose(f))
            err = XI_ERR_FILE;
    }
    pthread_mutex_unlock(&c->lock);
    return err;
}

/* ---- Property handle (both libraries) ---- */

void *XIS_OpenVideoCapturePropertyHandle(CAPTURE *c)
{
    PROPERTY *p;
    if (!is_handle(c, MAGIC_CAPTURE))
        return NULL;
    p = calloc(1, sizeof *p);
    p->magic = MAGIC_PROPERTY;
    p->dev = c->dev;
    return p;
}

void XIP_ClosePropertyHandle(PROPERTY *p)
{
    if (!is_handle(p, MAGIC_PROPERTY))
        return;
    p->magic = 0;
    free(p);
}

int XIP_GetDeviceType(PROPERTY *p) { return is_handle(p, MAGIC_PROPERTY) ? p->dev->info.deviceType : 0; }

int XIPHD_GetInputType(PROPERTY *p, int *pnInputType)
{
    if (!is_handle(p, MAGIC_PROPERTY))
        return XI_ERR_HANDLE;
    if (!pnInputType)
        return XI_ERR_ARG;
    *pnInputType = p->dev->inputType;
    return XI_NO_ERROR;
}

int XIPHD_SetInputType(PROPERTY *p, int nInputType)
{
    if (!is_handle(p, MAGIC_PROPERTY))
        return XI_ERR_HANDLE;
    if (nInputType < 0 || nInputType > XIPHD_INPUT_HDMI_CH4)
        return XI_ERR_ARG;
    p->dev->inputType = nInputType;
    return XI_NO_ERROR;
}

/* Writes the serial number as an ANSI string of at most 32 bytes with its NUL; returns the buffer. */
char *XIP_GetSerialNo(PROPERTY *p, char *pchSerialNo)
{
    if (!is_handle(p, MAGIC_PROPERTY) || !pchSerialNo)
        return NULL;
    strcpy(pchSerialNo, p->dev->serial);
    return pchSerialNo;
}

/* ---- H.264 encoder: no compression, it hands each frame's bytes on with a frame info ---- */

void *XIS_CreateH264Encoder(int fmt, int cx, int cy, int duration, int level)
{
    ENCODER *e;
    if (!row_bytes(fmt, cx) || cx <= 0 || cy <= 0 || duration <= 0 || level < 0 || level > 3)
        return NULL;
    e = calloc(1, sizeof *e);
    e->magic = MAGIC_ENCODER;
    e->fmt = fmt; e->cx = cx; e->cy = cy; e->duration = duration; e->level = level;
    /* Extra data: a start code and a header made from the encoder's settings. */
    {
        uint8_t x[] = { 0, 0, 0, 1, 0x67, 0x42, (uint8_t)level, (uint8_t)(cx >> 8), (uint8_t)cx,
                        (uint8_t)(cy >> 8), (uint8_t)cy, (uint8_t)(duration >> 16), (uint8_t)(duration >> 8), (uint8_t)duration };
        memcpy(e->extra, x, sizeof x);
        e->cbExtra = (int)sizeof x;
    }
    return e;
}

void XIS_DestroyH264Encoder(ENCODER *e)
{
    if (!is_handle(e, MAGIC_ENCODER))
        return;
    e->magic = 0;
    free(e);
}

int XIS_SetH264EncoderCallback(ENCODER *e, H264_CB cb, void *param)
{
    if (!is_handle(e, MAGIC_ENCODER))
        return XI_ERR_HANDLE;
    e->cb = cb;
    e->param = param;
    return XI_NO_ERROR;
}

/* Returns the size of the extra data (-1 for a bad handle); *ppv points into the encoder. */
int XIS_H264EncoderGetExtraData(ENCODER *e, void **ppv)
{
    if (!is_handle(e, MAGIC_ENCODER) || !ppv)
        return -1;
    *ppv = e->extra;
    return e->cbExtra;
}

/* Feeds the capture's frames to the encoder; a null encoder detaches it. */
int XIS_SetVideoCaptureEncoderOutput(CAPTURE *c, ENCODER *e)
{
    if (!is_handle(c, MAGIC_CAPTURE) || (e && !is_handle(e, MAGIC_ENCODER)))
        return XI_ERR_HANDLE;
    if (e && (e->fmt != c->fmt || e->cx != c->cx || e->cy != c->cy))
        return XI_ERR_ARG;
    pthread_mutex_lock(&c->lock);
    c->enc = e;
    pthread_mutex_unlock(&c->lock);
    return XI_NO_ERROR;
}

/* ---- MP4 muxer: writes the extra data and each put frame's bytes, in order, to its file ---- */

void *XIS_CreateMP4Muxer(const wchar16 *lpszPath, int nTimeScale)
{
    char path[4096];
    MUXER *m;
    FILE *f;
    if (nTimeScale <= 0 || to_utf8(lpszPath, path, sizeof path) || !(f = fopen(path, "wb")))
        return NULL;
    m = calloc(1, sizeof *m);
    m->magic = MAGIC_MUXER;
    m->timescale = nTimeScale;
    m->f = f;
    pthread_mutex_init(&m->lock, NULL);
    return m;
}

void XIS_DestroyMP4Muxer(MUXER *m)
{
    if (!is_handle(m, MAGIC_MUXER))
        return;
    fclose(m->f);
    pthread_mutex_destroy(&m->lock);
    m->magic = 0;
    free(m);
}

static STREAM *add_stream(MUXER *m, const void *data, int cb)
{
    STREAM *s = NULL;
    pthread_mutex_lock(&m->lock);
    if (m->nstreams < 4 && (cb == 0 || fwrite(data, 1, cb, m->f) == (size_t)cb)) {
        s = &m->streams[m->nstreams++];
        s->magic = MAGIC_STREAM;
        s->mux = m;
    }
    pthread_mutex_unlock(&m->lock);
    return s;
}

void *XIS_MP4MuxerAddVideoStream(MUXER *m, void *pvExtraData, int cbExtraData, int cx, int cy, int duration, int level, uint64_t aspectX, uint64_t aspectY)
{
    if (!is_handle(m, MAGIC_MUXER) || cbExtraData < 0 || (cbExtraData && !pvExtraData) || cx <= 0 || cy <= 0 ||
        duration <= 0 || level < 0 || level > 3 || !aspectX || !aspectY)
        return NULL;
    return add_stream(m, pvExtraData, cbExtraData);
}

void *XIS_MP4MuxerAddAudioStream(MUXER *m, const WAVEFORMATEX *pwfx, int nSamplesPerFrame)
{
    if (!is_handle(m, MAGIC_MUXER) || !pwfx || !pwfx->nChannels || !pwfx->nSamplesPerSec || nSamplesPerFrame <= 0)
        return NULL;
    return add_stream(m, NULL, 0);
}

int XIS_MP4MuxerPutFrame(STREAM *s, void *pbFrame, int cbFrame, void *pbFrameInfo, int cbFrameInfo)
{
    int err = XI_NO_ERROR;
    if (!is_handle(s, MAGIC_STREAM) || !is_handle(s->mux, MAGIC_MUXER))
        return XI_ERR_HANDLE;
    if (!pbFrame || cbFrame <= 0 || cbFrameInfo < 0 || (cbFrameInfo && !pbFrameInfo))
        return XI_ERR_ARG;
    pthread_mutex_lock(&s->mux->lock);
    if (fwrite(pbFrame, 1, cbFrame, s->mux->f) != (size_t)cbFrame)
        err = XI_ERR_FILE;
    pthread_mutex_unlock(&s->mux->lock);
    return err;
}

/* ---- Audio capture: a triangle wave, 500 Hz, left at half scale and right at quarter scale ---- */

int XIS_GetAudioCaptureCount(void) { return g_initialized ? 1 : 0; }

int XIS_GetAudioCaptureInfo(int iDevice, AUDIO_CAPTURE_INFO *p)
{
    if (!g_initialized || iDevice != 0 || !p)
        return XI_ERR_ARG;
    *p = g_audio;
    return XI_NO_ERROR;
}

void *XIS_OpenAudioCapture(const GUID16 *guid)
{
    AUDIO *a;
    if (!g_initialized || !guid || memcmp(guid, &g_audio.guid, sizeof *guid))
        return NULL;
    a = calloc(1, sizeof *a);
    a->magic = MAGIC_AUDIO;
    pthread_mutex_init(&a->lock, NULL);
    return a;
}

int XIS_SetAudioCaptureFormat(AUDIO *a, int rate, int channels, int spf, int buffered)
{
    if (!is_handle(a, MAGIC_AUDIO))
        return XI_ERR_HANDLE;
    if (rate < 8000 || rate > 96000 || channels < 1 || channels > 2 || spf <= 0 || spf > rate || buffered <= 0)
        return XI_ERR_ARG;
    if (a->running)
        return XI_ERR_STATE;
    a->rate = rate; a->channels = channels; a->spf = spf; a->buffered = buffered;
    a->samples = realloc(a->samples, (size_t)spf * channels * sizeof(int16_t));
    return XI_NO_ERROR;
}

int XIS_SetAudioMeterCallbackEx(AUDIO *a, METER_CB cb, void *param)
{
    if (!is_handle(a, MAGIC_AUDIO))
        return XI_ERR_HANDLE;
    pthread_mutex_lock(&a->lock);
    a->meter = cb;
    a->meterParam = param;
    pthread_mutex_unlock(&a->lock);
    return XI_NO_ERROR;
}

/* The "AAC" frames are the 16-bit samples of each frame, not compressed; *ppwfx stays owned here. */
int XIS_SetAudioAACDataOutput(AUDIO *a, AAC_CB cb, void *param, WAVEFORMATEX **ppwfx, int *pnSamplesPerFrame)
{
    if (!is_handle(a, MAGIC_AUDIO))
        return XI_ERR_HANDLE;
    if (!ppwfx || !pnSamplesPerFrame)
        return XI_ERR_ARG;
    if (!a->spf)
        return XI_ERR_STATE;
    pthread_mutex_lock(&a->lock);
    a->aac = cb;
    a->aacParam = param;
    a->wfx.wFormatTag = 0x00FF; /* raw AAC */
    a->wfx.nChannels = (uint16_t)a->channels;
    a->wfx.nSamplesPerSec = (uint32_t)a->rate;
    a->wfx.nBlockAlign = (uint16_t)(a->channels * 2);
    a->wfx.nAvgBytesPerSec = (uint32_t)a->rate * a->wfx.nBlockAlign;
    a->wfx.wBitsPerSample = 16;
    a->wfx.cbSize = 0;
    pthread_mutex_unlock(&a->lock);
    *ppwfx = &a->wfx;
    *pnSamplesPerFrame = a->spf;
    return XI_NO_ERROR;
}

static void *audio_thread(void *arg)
{
    AUDIO *a = arg;
    for (;;) {
        int i, ch, peak[2] = { 0, 0 };
        int period = a->rate / 500;
        METER_CB meter;
        AAC_CB aac;
        void *meterParam, *aacParam;
        pthread_mutex_lock(&a->lock);
        if (!a->running) {
            pthread_mutex_unlock(&a->lock);
            break;
        }
        meter = a->meter; meterParam = a->meterParam; aac = a->aac; aacParam = a->aacParam;
        pthread_mutex_unlock(&a->lock);
        for (i = 0; i < a->spf; i++, a->pos++) {
            int phase = (int)(a->pos % period);
            int tri = phase < period / 2 ? -16384 + 65536 * phase / period : 49152 - 65536 * phase / period;
            for (ch = 0; ch < a->channels; ch++) {
                int v = ch ? tri / 2 : tri;
                a->samples[i * a->channels + ch] = (int16_t)v;
                if (abs(v) > peak[ch])
                    peak[ch] = abs(v);
            }
        }
        /* Meter values are the frame's peaks in percent of full scale. */
        if (meter)
            meter(peak[0] * 100 / 32767, (a->channels > 1 ? peak[1] : peak[0]) * 100 / 32767, meterParam);
        if (aac)
            aac(a->samples, a->spf * a->channels * 2, aacParam);
        sleep_ns((int64_t)a->spf * 1000000000 / a->rate);
    }
    return NULL;
}

int XIS_StartAudioCapture(AUDIO *a)
{
    if (!is_handle(a, MAGIC_AUDIO))
        return XI_ERR_HANDLE;
    if (!a->spf || a->running)
        return XI_ERR_STATE;
    a->running = 1;
    if (pthread_create(&a->thread, NULL, audio_thread, a)) {
        a->running = 0;
        return XI_ERR_STATE;
    }
    return XI_NO_ERROR;
}

int XIS_StopAudioCapture(AUDIO *a)
{
    if (!is_handle(a, MAGIC_AUDIO))
        return XI_ERR_HANDLE;
    if (!a->running)
        return XI_ERR_STATE;
    stop_thread(&a->lock, &a->running, a->thread);
    return XI_NO_ERROR;
}

void XIS_CloseAudioCapture(AUDIO *a)
{
    if (!is_handle(a, MAGIC_AUDIO))
        return;
    if (a->running)
        stop_thread(&a->lock, &a->running, a->thread);
    pthread_mutex_destroy(&a->lock);
    free(a->samples);
    a->magic = 0;
    free(a);
}

/* ---- Renderer: no window; it keeps the last drawn image, top-down, in its own buffer ---- */

void *XIS_CreateVideoRenderer(const GUID16 *pGUID, void *hWnd, int fmt, int cx, int cy, int bUseOverlay, int bWaitForVerticalBlank)
{
    RENDERER *r;
    (void)hWnd; (void)bUseOverlay; (void)bWaitForVerticalBlank;
    if (!pGUID || !row_bytes(fmt, cx) || cx <= 0 || cy <= 0)
        return NULL;
    r = calloc(1, sizeof *r);
    r->magic = MAGIC_RENDERER;
    r->fmt = fmt; r->cx = cx; r->cy = cy;
    r->size = frame_size(fmt, cx, cy);
    r->image = malloc(r->size);
    r->src.right = r->dest.right = cx;
    r->src.bottom = r->dest.bottom = cy;
    return r;
}

void XIS_DestroyVideoRenderer(RENDERER *r)
{
    if (!is_handle(r, MAGIC_RENDERER))
        return;
    free(r->image);
    r->magic = 0;
    free(r);
}

int XIS_SetVideoRendererPosition(RENDERER *r, const RECT *src, const RECT *dest)
{
    if (!is_handle(r, MAGIC_RENDERER))
        return XI_ERR_HANDLE;
    if (!dest || dest->right <= dest->left || dest->bottom <= dest->top)
        return XI_ERR_ARG;
    if (src && (src->left < 0 || src->top < 0 || src->right > r->cx || src->bottom > r->cy ||
                src->right <= src->left || src->bottom <= src->top))
        return XI_ERR_ARG;
    if (src)
        r->src = *src;
    r->dest = *dest;
    return XI_NO_ERROR;
}

static void copy_plane(uint8_t *dst, const uint8_t *src, int srcStride, int bytes, int rows, int topDown)
{
    int y;
    for (y = 0; y < rows; y++)
        memcpy(dst + (size_t)y * bytes, src + (size_t)(topDown ? y : rows - 1 - y) * srcStride, bytes);
}

int XIS_VideoRendererDrawImage(RENDERER *r, const uint8_t *pbImage, int cbStride, int bSrcTopDown)
{
    int bytes;
    if (!is_handle(r, MAGIC_RENDERER))
        return XI_ERR_HANDLE;
    bytes = row_bytes(r->fmt, r->cx);
    if (!pbImage || cbStride < bytes)
        return XI_ERR_ARG;
    copy_plane(r->image, pbImage, cbStride, bytes, r->cy, bSrcTopDown);
    if (r->fmt == XI_COLOR_I420) {
        int cw = r->cx / 2, ch = r->cy / 2;
        const uint8_t *u = pbImage + (size_t)cbStride * r->cy;
        uint8_t *du = r->image + (size_t)bytes * r->cy;
        copy_plane(du, u, cbStride / 2, cw, ch, bSrcTopDown);
        copy_plane(du + (size_t)cw * ch, u + (size_t)(cbStride / 2) * ch, cbStride / 2, cw, ch, bSrcTopDown);
    }
    return XI_NO_ERROR;
}
