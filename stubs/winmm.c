/* Stand-in for Windows' winmm.dll: the members that the two WaveIn.vb call, with the structures laid
   out as their Declares and Structures lay them out.
   The sound device is not rebuilt: there is one input and one output device, and the input "hears"
   the WAV file named by LYRICAL_WAVE_INPUT, in the format asked for, or silence when none is named.
   Queued buffers are filled in order at the format's real-time rate and handed to the callback with
   WIM_DATA from the device's own thread, as winmm does.
   The file side (mmio*) is real: it writes RIFF files, taking Windows-style paths. */
#include <ctype.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define MMSYSERR_NOERROR 0
#define MMSYSERR_ERROR 1
#define MMSYSERR_BADDEVICEID 2
#define MMSYSERR_INVALHANDLE 5
#define MMSYSERR_NOMEM 7
#define MMSYSERR_INVALFLAG 10
#define MMSYSERR_INVALPARAM 11
#define WAVERR_BADFORMAT 32
#define WAVERR_STILLPLAYING 33
#define WAVERR_UNPREPARED 34
#define WAVE_MAPPER (-1)
#define CALLBACK_TYPEMASK 0x70000
#define CALLBACK_FUNCTION 0x30000
#define WIM_DATA 960
#define WHDR_DONE 0x1
#define WHDR_PREPARED 0x2
#define WHDR_INQUEUE 0x10
#define MMIO_TOUPPER 0x10
#define MMIO_CREATERIFF 0x20
#define MMIO_CREATELIST 0x40
#define MMIO_DIRTY 0x10000000
#define MAX_QUEUE 256

typedef struct {
    int16_t wFormatTag, nChannels;
    int32_t nSamplesPerSec, nAvgBytesPerSec;
    int16_t nBlockAlign, wBitsPerSample, cbSize;
} WAVEFORMATEX;

typedef struct {
    char *lpData;
    int32_t dwBufferLength, dwBytesRecorded, dwUser, dwFlags, dwLoops, lpNext, reserved;
} WAVEHDR;

typedef struct {
    int16_t wMid, wPid;
    int32_t vDriverVersion;
    char szPname[32];
    int32_t dwFormats;
    int16_t wChannels, wReserved1;
} WAVEINCAPS;

typedef struct {
    int16_t wMid, wPid;
    int32_t vDriverVersion;
    char szPname[32];
    int32_t dwFormats;
    int16_t wChannels, wReserved1;
    int32_t dwSupport;
} WAVEOUTCAPS;

typedef struct {
    int32_t ckid, cksize, fccType, dwDataOffset, dwFlags;
} MMCKINFO;

typedef void (*WAVEINPROC)(int32_t hwi, int32_t uMsg, int32_t dwInstance, WAVEHDR *hdr, int32_t dwParam2);

typedef struct {
    WAVEFORMATEX format;
    WAVEINPROC callback;
    int32_t instance;
    WAVEHDR queue[MAX_QUEUE];
    int queued;
    int started, closing;
    unsigned char *sound; /* what the device hears, in the requested format */
    size_t sound_length, heard;
    double start_time; /* when the device started hearing, less what it heard before */
    pthread_mutex_t lock;
    pthread_cond_t changed;
    pthread_t thread;
} DEVICE;

static double now_seconds(void)
{
    struct timespec t;
    clock_gettime(CLOCK_REALTIME, &t);
    return t.tv_sec + t.tv_nsec / 1e9;
}

static uint32_t read32(const unsigned char *p) { return p[0] | p[1] << 8 | p[2] << 16 | (uint32_t)p[3] << 24; }
static uint16_t read16(const unsigned char *p) { return p[0] | p[1] << 8; }

/* The WAV file named by LYRICAL_WAVE_INPUT, converted to the requested format. */
static void load_sound(DEVICE *dev)
{
    const char *name = getenv("LYRICAL_WAVE_INPUT");
    FILE *f;
    long size;
    unsigned char *file, *p, *data = NULL, *fmt = NULL;
    uint32_t data_length = 0;
    if (name == NULL || (f = fopen(name, "rb")) == NULL)
        return;
    fseek(f, 0, SEEK_END);
    size = ftell(f);
    fseek(f, 0, SEEK_SET);
    file = malloc(size > 0 ? size : 1);
    if (fread(file, 1, size, f) != (size_t)size || size < 12 || memcmp(file, "RIFF", 4) || memcmp(file + 8, "WAVE", 4)) {
        fclose(f);
        free(file);
        return;
    }
    fclose(f);
    for (p = file + 12; p + 8 <= file + size; p += 8 + ((read32(p + 4) + 1) & ~1u)) {
        if (!memcmp(p, "fmt ", 4))
            fmt = p + 8;
        else if (!memcmp(p, "data", 4)) {
            data = p + 8;
            data_length = read32(p + 4);
            if (data + data_length > file + size)
                data_length = (uint32_t)(file + size - data);
        }
    }
    if (fmt != NULL && data != NULL && read16(fmt) == 1) {
        int channels = read16(fmt + 2), rate = (int)read32(fmt + 4), bits = read16(fmt + 14);
        int frame = channels * bits / 8;
        size_t frames, out_frames, i;
        int c;
        if (channels > 0 && rate > 0 && (bits == 8 || bits == 16)) {
            frames = data_length / frame;
            out_frames = (size_t)((double)frames * dev->format.nSamplesPerSec / rate);
            dev->sound_length = out_frames * dev->format.nBlockAlign;
            dev->sound = malloc(dev->sound_length ? dev->sound_length : 1);
            for (i = 0; i < out_frames; i++) {
                const unsigned char *in = data + (size_t)((double)i * rate / dev->format.nSamplesPerSec) * frame;
                unsigned char *out = dev->sound + i * dev->format.nBlockAlign;
                for (c = 0; c < dev->format.nChannels; c++) {
                    int source = c < channels ? c : channels - 1;
                    int sample = bits == 8 ? (in[source] - 128) << 8 : (int16_t)read16(in + 2 * source);
                    if (dev->format.wBitsPerSample == 8)
                        out[c] = (unsigned char)((sample >> 8) + 128);
                    else {
                        out[2 * c] = (unsigned char)(sample & 0xff);
                        out[2 * c + 1] = (unsigned char)((sample >> 8) & 0xff);
                    }
                }
            }
        }
    }
    free(file);
}

static void fill(DEVICE *dev, WAVEHDR *hdr)
{
    size_t length = (size_t)hdr->dwBufferLength, from_sound = 0;
    if (dev->heard < dev->sound_length)
        from_sound = dev->sound_length - dev->heard < length ? dev->sound_length - dev->heard : length;
    if (from_sound)
        memcpy(hdr->lpData, dev->sound + dev->heard, from_sound);
    memset(hdr->lpData + from_sound, dev->format.wBitsPerSample == 8 ? 0x80 : 0, length - from_sound);
    dev->heard += length;
    hdr->dwBytesRecorded = (int32_t)length;
    hdr->dwFlags = (hdr->dwFlags | WHDR_DONE) & ~WHDR_INQUEUE;
}

static void *device_thread(void *arg)
{
    DEVICE *dev = arg;
    pthread_mutex_lock(&dev->lock);
    while (!dev->closing) {
        double due;
        struct timespec until;
        WAVEHDR done;
        if (!dev->started || dev->queued == 0) {
            pthread_cond_wait(&dev->changed, &dev->lock);
            continue;
        }
        due = dev->start_time + (double)(dev->heard + dev->queue[0].dwBufferLength) / dev->format.nAvgBytesPerSec;
        if (now_seconds() < due) {
            until.tv_sec = (time_t)due;
            until.tv_nsec = (long)((due - until.tv_sec) * 1e9);
            pthread_cond_timedwait(&dev->changed, &dev->lock, &until);
            continue;
        }
        done = dev->queue[0];
        fill(dev, &done);
        memmove(dev->queue, dev->queue + 1, --dev->queued * sizeof(WAVEHDR));
        pthread_mutex_unlock(&dev->lock);
        dev->callback((int32_t)(intptr_t)dev, WIM_DATA, dev->instance, &done, 0);
        pthread_mutex_lock(&dev->lock);
    }
    pthread_mutex_unlock(&dev->lock);
    return NULL;
}

int32_t waveInGetNumDevs(void) { return 1; }
int32_t waveOutGetNumDevs(void) { return 1; }

intptr_t waveInGetDevCapsA(int32_t id, WAVEINCAPS *caps, int32_t size)
{
    if (id != 0 && id != WAVE_MAPPER)
        return MMSYSERR_BADDEVICEID;
    if (caps == NULL || size < (int32_t)sizeof(WAVEINCAPS))
        return MMSYSERR_INVALPARAM;
    memset(caps, 0, sizeof(WAVEINCAPS));
    strcpy(caps->szPname, "Stand-in input (WAV file)");
    caps->dwFormats = 0xfff;
    caps->wChannels = 2;
    return MMSYSERR_NOERROR;
}

int32_t waveOutGetDevCapsA(int32_t id, WAVEOUTCAPS *caps, int32_t size)
{
    if (id != 0 && id != WAVE_MAPPER)
        return MMSYSERR_BADDEVICEID;
    if (caps == NULL || size < (int32_t)sizeof(WAVEOUTCAPS))
        return MMSYSERR_INVALPARAM;
    memset(caps, 0, sizeof(WAVEOUTCAPS));
    strcpy(caps->szPname, "Stand-in output");
    caps->dwFormats = 0xfff;
    caps->wChannels = 2;
    return MMSYSERR_NOERROR;
}

int32_t waveInOpen(DEVICE **handle, int32_t id, WAVEFORMATEX *format, WAVEINPROC callback, int32_t instance, int32_t flags)
{
    DEVICE *dev;
    if (id != 0 && id != WAVE_MAPPER)
        return MMSYSERR_BADDEVICEID;
    if (format == NULL || format->wFormatTag != 1 || (format->nChannels != 1 && format->nChannels != 2) ||
        (format->wBitsPerSample != 8 && format->wBitsPerSample != 16) || format->nSamplesPerSec <= 0 ||
        format->nBlockAlign != format->nChannels * format->wBitsPerSample / 8 ||
        format->nAvgBytesPerSec != format->nSamplesPerSec * format->nBlockAlign)
        return WAVERR_BADFORMAT;
    if ((flags & CALLBACK_TYPEMASK) != CALLBACK_FUNCTION || callback == NULL)
        return MMSYSERR_INVALFLAG;
    dev = calloc(1, sizeof(DEVICE));
    if (dev == NULL)
        return MMSYSERR_NOMEM;
    dev->format = *format;
    dev->callback = callback;
    dev->instance = instance;
    load_sound(dev);
    pthread_mutex_init(&dev->lock, NULL);
    pthread_cond_init(&dev->changed, NULL);
    if (pthread_create(&dev->thread, NULL, device_thread, dev)) {
        free(dev->sound);
        free(dev);
        return MMSYSERR_NOMEM;
    }
    *handle = dev;
    return MMSYSERR_NOERROR;
}

int32_t waveInPrepareHeader(DEVICE *dev, WAVEHDR *hdr, int32_t size)
{
    if (dev == NULL)
        return MMSYSERR_INVALHANDLE;
    if (hdr == NULL || hdr->lpData == NULL)
        return MMSYSERR_INVALPARAM;
    hdr->dwFlags |= WHDR_PREPARED;
    return MMSYSERR_NOERROR;
}

int32_t waveInUnprepareHeader(DEVICE *dev, WAVEHDR *hdr, int32_t size)
{
    return dev == NULL ? MMSYSERR_INVALHANDLE : MMSYSERR_NOERROR;
}

int32_t waveInAddBuffer(DEVICE *dev, WAVEHDR *hdr, int32_t size)
{
    if (dev == NULL)
        return MMSYSERR_INVALHANDLE;
    if (hdr == NULL || hdr->lpData == NULL)
        return MMSYSERR_INVALPARAM;
    if (!(hdr->dwFlags & WHDR_PREPARED))
        return WAVERR_UNPREPARED;
    pthread_mutex_lock(&dev->lock);
    if (dev->queued == MAX_QUEUE) {
        pthread_mutex_unlock(&dev->lock);
        return MMSYSERR_NOMEM;
    }
    hdr->dwFlags = (hdr->dwFlags & ~WHDR_DONE) | WHDR_INQUEUE;
    dev->queue[dev->queued++] = *hdr;
    pthread_cond_signal(&dev->changed);
    pthread_mutex_unlock(&dev->lock);
    return MMSYSERR_NOERROR;
}

int32_t waveInStart(DEVICE *dev)
{
    if (dev == NULL)
        return MMSYSERR_INVALHANDLE;
    pthread_mutex_lock(&dev->lock);
    if (!dev->started) {
        dev->start_time = now_seconds() - (double)dev->heard / dev->format.nAvgBytesPerSec;
        dev->started = 1;
    }
    pthread_cond_signal(&dev->changed);
    pthread_mutex_unlock(&dev->lock);
    return MMSYSERR_NOERROR;
}

int32_t waveInStop(DEVICE *dev)
{
    if (dev == NULL)
        return MMSYSERR_INVALHANDLE;
    pthread_mutex_lock(&dev->lock);
    dev->started = 0;
    pthread_cond_signal(&dev->changed);
    pthread_mutex_unlock(&dev->lock);
    return MMSYSERR_NOERROR;
}

/* Stops the device and hands every queued buffer back as done, with nothing recorded in it. */
int32_t waveInReset(DEVICE *dev)
{
    WAVEHDR returned[MAX_QUEUE];
    int count, i;
    if (dev == NULL)
        return MMSYSERR_INVALHANDLE;
    pthread_mutex_lock(&dev->lock);
    dev->started = 0;
    dev->heard = 0;
    count = dev->queued;
    memcpy(returned, dev->queue, count * sizeof(WAVEHDR));
    dev->queued = 0;
    pthread_cond_signal(&dev->changed);
    pthread_mutex_unlock(&dev->lock);
    for (i = 0; i < count; i++) {
        returned[i].dwBytesRecorded = 0;
        returned[i].dwFlags = (returned[i].dwFlags | WHDR_DONE) & ~WHDR_INQUEUE;
        dev->callback((int32_t)(intptr_t)dev, WIM_DATA, dev->instance, &returned[i], 0);
    }
    return MMSYSERR_NOERROR;
}

int64_t waveInClose(DEVICE *dev)
{
    if (dev == NULL)
        return MMSYSERR_INVALHANDLE;
    pthread_mutex_lock(&dev->lock);
    if (dev->queued) {
        pthread_mutex_unlock(&dev->lock);
        return WAVERR_STILLPLAYING;
    }
    dev->closing = 1;
    pthread_cond_signal(&dev->changed);
    pthread_mutex_unlock(&dev->lock);
    pthread_join(dev->thread, NULL);
    pthread_mutex_destroy(&dev->lock);
    pthread_cond_destroy(&dev->changed);
    free(dev->sound);
    free(dev);
    return MMSYSERR_NOERROR;
}

/* The file side. */

int32_t mmioStringToFOURCCA(const char *text, int32_t flags)
{
    unsigned char code[4] = {' ', ' ', ' ', ' '};
    int i;
    for (i = 0; i < 4 && text != NULL && text[i]; i++)
        code[i] = (unsigned char)((flags & MMIO_TOUPPER) ? toupper((unsigned char)text[i]) : text[i]);
    return (int32_t)(code[0] | code[1] << 8 | code[2] << 16 | (uint32_t)code[3] << 24);
}

/* A Windows path such as C:\dir\file.wav or dir\file.wav, made into this machine's. */
static char *local_path(const char *name)
{
    char *path, *p;
    if (isalpha((unsigned char)name[0]) && name[1] == ':')
        name += 2;
    path = strdup(name);
    for (p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
    return path;
}

FILE *mmioOpenA(const char *name, void *info, int32_t flags)
{
    char *path;
    FILE *f;
    if (name == NULL)
        return NULL;
    path = local_path(name);
    /* The program only creates files to write. */
    f = fopen(path, "w+b");
    free(path);
    return f;
}

int32_t mmioWrite(FILE *f, const void *data, int32_t length)
{
    if (f == NULL || length < 0)
        return -1;
    return (int32_t)fwrite(data, 1, (size_t)length, f);
}

static int write32(FILE *f, int32_t value)
{
    unsigned char b[4] = {(unsigned char)value, (unsigned char)(value >> 8), (unsigned char)(value >> 16), (unsigned char)(value >> 24)};
    return fwrite(b, 1, 4, f) == 4;
}

int32_t mmioCreateChunk(FILE *f, MMCKINFO *ck, int32_t flags)
{
    if (f == NULL || ck == NULL)
        return MMSYSERR_INVALPARAM;
    if (flags & MMIO_CREATERIFF)
        ck->ckid = mmioStringToFOURCCA("RIFF", 0);
    else if (flags & MMIO_CREATELIST)
        ck->ckid = mmioStringToFOURCCA("LIST", 0);
    if (!write32(f, ck->ckid) || !write32(f, ck->cksize))
        return MMSYSERR_ERROR;
    ck->dwDataOffset = (int32_t)ftell(f);
    if ((flags & (MMIO_CREATERIFF | MMIO_CREATELIST)) && !write32(f, ck->fccType))
        return MMSYSERR_ERROR;
    ck->dwFlags = MMIO_DIRTY;
    return MMSYSERR_NOERROR;
}

/* Leaves a chunk: writes its size where it differs from what was written, and pads it to an even
   length. */
int32_t mmioAscend(FILE *f, MMCKINFO *ck, int32_t flags)
{
    long end;
    int32_t size;
    if (f == NULL || ck == NULL)
        return MMSYSERR_INVALPARAM;
    fflush(f);
    end = ftell(f);
    size = (int32_t)(end - ck->dwDataOffset);
    if ((ck->dwFlags & MMIO_DIRTY) || size != ck->cksize) {
        fseek(f, ck->dwDataOffset - 4, SEEK_SET);
        if (!write32(f, size))
            return MMSYSERR_ERROR;
        fseek(f, end, SEEK_SET);
        ck->cksize = size;
        ck->dwFlags &= ~MMIO_DIRTY;
    }
    if (size & 1)
        fputc(0, f);
    return MMSYSERR_NOERROR;
}

int32_t mmioClose(FILE *f, int32_t flags)
{
    if (f == NULL)
        return MMSYSERR_INVALHANDLE;
    return fclose(f) == 0 ? MMSYSERR_NOERROR : MMSYSERR_ERROR;
}
