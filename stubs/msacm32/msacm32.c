/* Windows' Audio Compression Manager stand-in (Msacm32.dll): only the acmStream functions that
 * NAudio's WaveFormatConversionStream calls, converting PCM to PCM: sample rate (linear
 * interpolation), channel count (mixed or copied) and 8 or 16 bits per sample.
 * Built as libMsacm32.so beside the program, where Mono looks for Msacm32.dll. */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

#define MMSYSERR_NOERROR 0
#define MMSYSERR_INVALPARAM 11
#define ACMERR_NOTPOSSIBLE 512
#define ACM_STREAMSIZEF_DESTINATION 1
#define ACMSTREAMHEADER_STATUSF_DONE 0x00010000
#define ACMSTREAMHEADER_STATUSF_PREPARED 0x00020000

#pragma pack(push, 2)
typedef struct {
    uint16_t wFormatTag, nChannels;
    uint32_t nSamplesPerSec, nAvgBytesPerSec;
    uint16_t nBlockAlign, wBitsPerSample, cbSize;
} WAVEFORMATEX;
#pragma pack(pop)

typedef struct {
    uint32_t cbStruct, fdwStatus;
    intptr_t dwUser;
    uint8_t *pbSrc;
    uint32_t cbSrcLength, cbSrcLengthUsed;
    intptr_t dwSrcUser;
    uint8_t *pbDst;
    uint32_t cbDstLength, cbDstLengthUsed;
    intptr_t dwDstUser;
} ACMSTREAMHEADER;

typedef struct {
    WAVEFORMATEX src, dst;
    uint64_t framesIn;  /* source frames consumed before the current buffer */
    uint64_t framesOut; /* frames written so far */
    double last[8];     /* last frame of the previous buffer, for interpolation across buffers */
} Stream;

static int pcm_ok(const WAVEFORMATEX *f)
{
    return f->wFormatTag == 1 && (f->wBitsPerSample == 8 || f->wBitsPerSample == 16) &&
           f->nChannels >= 1 && f->nChannels <= 8 && f->nSamplesPerSec > 0;
}

int acmStreamOpen(Stream **phas, void *had, const WAVEFORMATEX *src, const WAVEFORMATEX *dst,
                  void *filter, intptr_t callback, intptr_t instance, uint32_t flags)
{
    if (!phas || !src || !dst) return MMSYSERR_INVALPARAM;
    if (!pcm_ok(src) || !pcm_ok(dst)) return ACMERR_NOTPOSSIBLE;
    Stream *s = calloc(1, sizeof *s);
    s->src = *src;
    s->dst = *dst;
    *phas = s;
    return MMSYSERR_NOERROR;
}

int acmStreamSize(Stream *s, uint32_t input, uint32_t *output, uint32_t flags)
{
    const WAVEFORMATEX *from = &s->src, *to = &s->dst;
    if (flags & ACM_STREAMSIZEF_DESTINATION) { from = &s->dst; to = &s->src; }
    uint64_t frames = input / from->nBlockAlign;
    *output = (uint32_t)((frames * to->nSamplesPerSec / from->nSamplesPerSec + 2) * to->nBlockAlign);
    return MMSYSERR_NOERROR;
}

int acmStreamPrepareHeader(Stream *s, ACMSTREAMHEADER *h, uint32_t flags)
{
    h->fdwStatus |= ACMSTREAMHEADER_STATUSF_PREPARED;
    return MMSYSERR_NOERROR;
}

int acmStreamUnprepareHeader(Stream *s, ACMSTREAMHEADER *h, uint32_t flags)
{
    h->fdwStatus &= ~ACMSTREAMHEADER_STATUSF_PREPARED;
    return MMSYSERR_NOERROR;
}

/* sample c of frame i of the buffer, -1.0 to 1.0; frame -1 is the last of the previous buffer */
static double sample(Stream *s, const uint8_t *buf, int64_t i, int c)
{
    if (i < 0) return s->last[c];
    const uint8_t *p = buf + i * s->src.nBlockAlign;
    if (s->src.wBitsPerSample == 8) return (p[c] - 128) / 128.0;
    return (int16_t)(p[2 * c] | p[2 * c + 1] << 8) / 32768.0;
}

static void put(Stream *s, uint8_t *p, double v)
{
    if (v > 1.0) v = 1.0;
    if (v < -1.0) v = -1.0;
    if (s->dst.wBitsPerSample == 8) {
        int x = (int)(v * 127.0 + 128.5);
        p[0] = (uint8_t)(x > 255 ? 255 : x);
    } else {
        int16_t x = (int16_t)(v * 32767.0);
        p[0] = (uint8_t)x;
        p[1] = (uint8_t)(x >> 8);
    }
}

int acmStreamConvert(Stream *s, ACMSTREAMHEADER *h, uint32_t flags)
{
    int sc = s->src.nChannels, dc = s->dst.nChannels, bytes = s->dst.wBitsPerSample / 8;
    int64_t frames = h->cbSrcLength / s->src.nBlockAlign;
    uint32_t written = 0;

    for (;;) {
        /* position of the next output frame in source frames, relative to this buffer */
        double pos = (double)s->framesOut * s->src.nSamplesPerSec / s->dst.nSamplesPerSec - s->framesIn;
        int64_t i = (int64_t)(pos + 1.0) - 1; /* floor, down to -1 */
        if (i + 1 >= frames || written + s->dst.nBlockAlign > h->cbDstLength) break;
        double t = pos - i;
        for (int c = 0; c < dc; c++) {
            double v = 0;
            if (dc == sc) {
                v = sample(s, h->pbSrc, i, c) * (1 - t) + sample(s, h->pbSrc, i + 1, c) * t;
            } else {
                for (int k = 0; k < sc; k++)
                    v += sample(s, h->pbSrc, i, k) * (1 - t) + sample(s, h->pbSrc, i + 1, k) * t;
                v /= sc;
            }
            put(s, h->pbDst + written + c * bytes, v);
        }
        written += s->dst.nBlockAlign;
        s->framesOut++;
    }
    if (frames > 0) {
        for (int c = 0; c < sc; c++) s->last[c] = sample(s, h->pbSrc, frames - 1, c);
        s->framesIn += frames;
    }
    h->cbSrcLengthUsed = (uint32_t)(frames * s->src.nBlockAlign);
    h->cbDstLengthUsed = written;
    h->fdwStatus |= ACMSTREAMHEADER_STATUSF_DONE;
    return MMSYSERR_NOERROR;
}

int acmStreamReset(Stream *s, uint32_t flags)
{
    return MMSYSERR_NOERROR;
}

int acmStreamClose(Stream *s, uint32_t flags)
{
    free(s);
    return MMSYSERR_NOERROR;
}
