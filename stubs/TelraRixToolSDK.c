/*
 * TelraRixToolSDK.c: a plain stand-in for the signature pad SDK TelraRixToolSDK.dll, not the SDK.
 * The SDK is a device driver that cannot be had here; this file lets ValdeTro and TalvoZa
 * run on Mono. stubs/TelraRixToolSDK.targets compiles it into libTelraRixToolSDK.so beside them, and
 * into libTelraRixToolSDKProxyDll.so, SelfHostComponent's proxy DLL, beside SelfHostComponent's
 * tests. It exports only the functions those programs call (declared in VelreRix/src/ImportDll.cs
 * and IxroRio/src/ImportDll.vb; SelfHostComponent's L398 and L500 classes call a subset), with the declared
 * types. Per device id it keeps the state, the canvas, the pen settings and the pen packets. The
 * pen: when TELRARIX_PEN names a text file, it is
 * replayed about a second after a device is initialised, from a thread of its own; each line
 * "x y pressure" is a pen sample in canvas pixels, a blank line lifts the pen, "key N" presses pad
 * key N (the status callback gets N), "fp TEXT" puts a finger on the sensor (TEXT's bytes are the
 * fingerprint feature; the status callback gets 2). Images other than BMP, PDF and SVG, and videos,
 * are written by Debian's ffmpeg. 0 is success, errors are negative (ERROR_ID).
 */
#define _GNU_SOURCE
#include <errno.h>
#include <fcntl.h>
#include <pthread.h>
#include <spawn.h>
#include <stddef.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>
#include <sys/wait.h>

extern char **environ;

enum { OK = 0, ERR_FAIL = -1, ERR_SAVEFAIL = -6, ERR_PARAM = -7, ERR_NOREADY = -14,
       ERR_NOVIDEO = -18 };

typedef struct { int32_t btn, X, Y, Press, bStrokeEnd; } PACKETS;                  /* 20 bytes */
typedef struct { int32_t axMin, axMax; } PPAXIS;                                    /* 8 bytes */
typedef struct { uint16_t Str[101]; int32_t Align, DisplayWidth; } DISPLAYSTRING;   /* 212 bytes */
typedef struct { int32_t ActualLength; DISPLAYSTRING Items[50]; } DISPLAYSTRINGLIST; /* 10604 bytes */
_Static_assert(sizeof(PACKETS) == 20 && sizeof(PPAXIS) == 8 && sizeof(DISPLAYSTRINGLIST) == 10604, "layout");

typedef void (*STATUSCB)(int32_t);
typedef void (*REALTIMECB)(uintptr_t, uintptr_t);
typedef struct { int32_t x, y, press, end; } PT;

static struct dev {
    int init, gen, cw, ch, calibrating;
    void *hwnd;
    PT *pts; int64_t *ms; int n, cap;    /* packets and their times */
    PT *dec; int ndec;                   /* packets of the last format-6 decode */
    uint32_t r, g, b, style, width;
    int clip; uint32_t hmargin, vmargin;
    int led, showver, video, vfrom, mouse, fpthreshold;   /* vfrom: first packet of the recording */
    char *fp;                            /* fingerprint feature of the last capture */
    void *fphwnd; int fpx, fpy, fpw, fph;
    char *slot[6]; size_t slotlen[6];    /* stored pad data, slots 1..5 */
    DISPLAYSTRINGLIST text; uint8_t tr, tg, tb;
    STATUSCB status; REALTIMECB realtime;
} devs[10];
static pthread_mutex_t mx = PTHREAD_MUTEX_INITIALIZER;
static const char *names[10] = { "", "Nature", "L398", "LC700", "E640", "L500", "L401F", "L501F", "W300", "L1000" };

/* The device with this id if it is initialised, else NULL. Called with mx held. */
static struct dev *ready(int32_t d)
{
    return d >= 1 && d <= 9 && devs[d].init ? &devs[d] : NULL;
}

static char *utf8(const uint16_t *s)
{
    size_t n = 0;
    while (s && s[n]) n++;
    char *o = malloc(n * 3 + 1), *q = o;
    for (size_t i = 0; i < n; i++) {
        uint32_t c = s[i];
        if (c >= 0xD800 && c < 0xDC00 && s[i + 1] >= 0xDC00 && s[i + 1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (s[++i] - 0xDC00);
        if (c < 0x80) *q++ = c;
        else if (c < 0x800) { *q++ = 0xC0 | c >> 6; *q++ = 0x80 | (c & 63); }
        else if (c < 0x10000) { *q++ = 0xE0 | c >> 12; *q++ = 0x80 | (c >> 6 & 63); *q++ = 0x80 | (c & 63); }
        else { *q++ = 0xF0 | c >> 18; *q++ = 0x80 | (c >> 12 & 63); *q++ = 0x80 | (c >> 6 & 63); *q++ = 0x80 | (c & 63); }
    }
    *q = 0;
    return o;
}

/* ---- Pen replay ---------------------------------------------------------------------------- */

struct job { int dev, gen; char *file; };

/* Adds a sample (down) or lifts the pen (!down), then tells the real-time callback. Returns 0 once
   the device was stopped or restarted, which ends the replay. */
static int pen(struct job *j, int down, int x, int y, int press)
{
    struct dev *p = &devs[j->dev];
    REALTIMECB cb = NULL;
    uint32_t wx = 0, wy = 0;
    pthread_mutex_lock(&mx);
    int alive = p->init && p->gen == j->gen;
    if (alive) {
        if (down) {
            if (p->n == p->cap) {
                p->cap = p->cap ? p->cap * 2 : 256;
                p->pts = realloc(p->pts, p->cap * sizeof(PT));
                p->ms = realloc(p->ms, p->cap * sizeof(int64_t));
            }
            struct timespec ts;
            clock_gettime(CLOCK_REALTIME, &ts);
            p->ms[p->n] = ts.tv_sec * 1000LL + ts.tv_nsec / 1000000;
            p->pts[p->n++] = (PT){ x, y, press, 0 };
        } else if (p->n > 0) {
            p->pts[p->n - 1].end = 1;
        }
        long cw = p->cw > 0 ? p->cw : 1, ch = p->ch > 0 ? p->ch : 1;
        long sx = (x * 65535L + cw / 2) / cw, sy = (y * 65535L + ch / 2) / ch;
        wx = sx < 0 ? 0 : sx > 65535 ? 65535 : sx;
        wy = sy < 0 ? 0 : sy > 65535 ? 65535 : sy;
        cb = p->realtime;
    }
    pthread_mutex_unlock(&mx);
    if (cb)
        cb(wx | wy << 16, (uint32_t)(press & 0xFFFF) | (uint32_t)down << 16);
    return alive;
}

static void *replay(void *arg)
{
    struct job j = *(struct job *)arg;
    free(arg);
    FILE *f;
    char line[256];
    int down = 0, lx = 0, ly = 0, alive = 1;
    sleep(1);
    if ((f = fopen(j.file, "r"))) {
        while (alive && fgets(line, sizeof line, f)) {
            int x, y, pr, key;
            char *s = line + strspn(line, " \t\r\n");
            int fp = !strncmp(s, "fp ", 3);
            if (fp || sscanf(s, "key %d", &key) == 1) {
                STATUSCB cb;
                pthread_mutex_lock(&mx);
                alive = devs[j.dev].init && devs[j.dev].gen == j.gen;
                cb = alive ? devs[j.dev].status : NULL;
                if (alive && fp) {
                    free(devs[j.dev].fp);
                    devs[j.dev].fp = strndup(s + 3, strcspn(s + 3, "\r\n"));
                    key = 2;
                }
                pthread_mutex_unlock(&mx);
                if (cb) cb(key);
            } else if (sscanf(s, "%d %d %d", &x, &y, &pr) == 3) {
                alive = pen(&j, 1, lx = x, ly = y, pr);
                down = 1;
            } else if (!*s && down) {
                alive = pen(&j, 0, lx, ly, 0);
                down = 0;
            }
            usleep(10000);
        }
        if (alive && down)
            pen(&j, 0, lx, ly, 0);
        fclose(f);
    }
    free(j.file);
    return NULL;
}

static int start(int32_t d, void *hwnd, int32_t w, int32_t h)
{
    if (d < 1 || d > 9)
        return 0;
    const char *file = getenv("TELRARIX_PEN");
    pthread_mutex_lock(&mx);
    struct dev *p = &devs[d];
    if (!p->width) p->width = 2;
    p->init = 1;
    p->gen++;
    p->hwnd = hwnd;
    p->cw = w;
    p->ch = h;
    p->n = 0;
    p->calibrating = 0;
    p->clip = p->hmargin = p->vmargin = p->mouse = p->video = p->vfrom = 0;   /* a fresh device */
    free(p->fp);
    p->fp = NULL;
    struct job *j = malloc(sizeof *j);
    *j = (struct job){ d, p->gen, NULL };
    pthread_mutex_unlock(&mx);
    if (file && *file) {
        pthread_t t;
        pthread_attr_t a;
        j->file = strdup(file);
        pthread_attr_init(&a);
        pthread_attr_setdetachstate(&a, PTHREAD_CREATE_DETACHED);
        if (pthread_create(&t, &a, replay, j) == 0) j = NULL;
        pthread_attr_destroy(&a);
    }
    if (j) { free(j->file); free(j); }
    return 1;
}

/* ---- Images: the strokes on a white canvas; BMP itself, PDF and SVG as vectors, the rest by ffmpeg -- */

static void put32(unsigned char *b, uint32_t v) { b[0] = v; b[1] = v >> 8; b[2] = v >> 16; b[3] = v >> 24; }

/* Runs ffmpeg with args, feeding it len bytes of in on its standard input when in is set. True when
   it wrote its output. */
static int ffmpeg(const char **args, const void *in, size_t len)
{
    const char *argv[32] = { "ffmpeg", "-nostdin", "-loglevel", "error", "-y" };
    int k = 5, fd[2] = { -1, -1 }, st = 0;
    while (*args && k < 31) argv[k++] = *args++;
    argv[k] = NULL;
    if (in && pipe2(fd, O_CLOEXEC))
        return 0;
    posix_spawn_file_actions_t fa;
    posix_spawn_file_actions_init(&fa);
    if (in) posix_spawn_file_actions_adddup2(&fa, fd[0], 0);
    pid_t pid;
    int ok = posix_spawnp(&pid, "ffmpeg", &fa, NULL, (char *const *)argv, environ) == 0;
    posix_spawn_file_actions_destroy(&fa);
    if (in) {   /* Mono ignores SIGPIPE: should ffmpeg stop reading, write fails instead */
        close(fd[0]);
        for (size_t done = 0; ok && done < len;) {
            ssize_t w = write(fd[1], (const char *)in + done, len - done);
            if (w <= 0) ok = 0; else done += w;
        }
        close(fd[1]);
    }
    while (ok && waitpid(pid, &st, 0) < 0)
        ok = errno == EINTR;
    return ok && WIFEXITED(st) && WEXITSTATUS(st) == 0;
}

/* The image's size and the offset of the strokes in it: the canvas, or with clip on, the strokes'
   bounding box with the pen's half width and the margins around it. */
struct area { int w, h, ox, oy; };
static struct area area(const struct dev *p, const PT *pts, int n, int cw, int ch)
{
    struct area a = { cw, ch, 0, 0 };
    int half = (p->width ? p->width : 1) / 2;
    if (p->clip && n > 0) {
        int x0 = pts[0].x, x1 = x0, y0 = pts[0].y, y1 = y0;
        for (int i = 1; i < n; i++) {
            if (pts[i].x < x0) x0 = pts[i].x;
            if (pts[i].x > x1) x1 = pts[i].x;
            if (pts[i].y < y0) y0 = pts[i].y;
            if (pts[i].y > y1) y1 = pts[i].y;
        }
        a = (struct area){ x1 - x0 + 1 + 2 * (half + (int)p->hmargin), y1 - y0 + 1 + 2 * (half + (int)p->vmargin),
                           half + p->hmargin - x0, half + p->vmargin - y0 };
    }
    return a;
}

/* Draws pts with p's pen colour and width into px, a (w, h) canvas of 24-bit pixels (blue, green,
   red), top row first, rows stride bytes apart. */
static void render(const struct dev *p, const PT *pts, int n, struct area a, unsigned char *px, ptrdiff_t stride)
{
    int pw = p->width ? p->width : 1, half = pw / 2;
    for (int i = 0; i < n; i++) {
        const PT *s = i > 0 && !pts[i - 1].end ? &pts[i - 1] : &pts[i], *e = &pts[i];
        int dx = e->x - s->x, dy = e->y - s->y, steps = abs(dx) > abs(dy) ? abs(dx) : abs(dy);
        for (int k = 0; k <= steps; k++) {
            int cx = s->x + a.ox + (steps ? dx * k / steps : 0), cy = s->y + a.oy + (steps ? dy * k / steps : 0);
            for (int ey = -half; ey <= half; ey++)
                for (int ex = -half; ex <= half; ex++) {
                    int x = cx + ex, y = cy + ey;
                    if (4 * (ex * ex + ey * ey) > pw * pw && (ex || ey)) continue;
                    if (x < 0 || y < 0 || x >= a.w || y >= a.h) continue;
                    unsigned char *q = px + y * stride + x * 3;
                    q[0] = p->b; q[1] = p->g; q[2] = p->r;
                }
        }
    }
}

/* Writes the strokes as vector lines, one path per stroke: PDF (fmt 7) or SVG (fmt 8). */
static int vector(const struct dev *p, const PT *pts, int n, struct area a, FILE *f, int pdf)
{
    long at[5] = { 0 }, len = 0;
    char *body = NULL;
    size_t size = 0;
    FILE *m = open_memstream(&body, &size);
    if (!m) return 0;
    unsigned pw = p->width ? p->width : 1, r = p->r * 1000 / 255, g = p->g * 1000 / 255, b = p->b * 1000 / 255;
    if (pdf)   /* colour parts from 0 to 1, written without the locale's decimal point */
        fprintf(m, "%u.%03u %u.%03u %u.%03u RG %u w 1 J 1 j\n", r / 1000, r % 1000, g / 1000, g % 1000, b / 1000, b % 1000, pw);
    for (int i = 0; i < n; i++) {   /* a stroke starts at its first point twice, so a dot shows too */
        int x = pts[i].x + a.ox, y = pdf ? a.h - (pts[i].y + a.oy) : pts[i].y + a.oy, first = i == 0 || pts[i - 1].end;
        if (first && pdf)
            fprintf(m, "%d %d m", x, y);
        else if (first)
            fprintf(m, "<polyline fill=\"none\" stroke=\"#%02x%02x%02x\" stroke-width=\"%u\" stroke-linecap=\"round\""
                       " stroke-linejoin=\"round\" points=\"%d,%d", p->r, p->g, p->b, pw, x, y);
        fprintf(m, pdf ? " %d %d l" : " %d,%d", x, y);
        if (pts[i].end || i == n - 1) fputs(pdf ? " S\n" : "\"/>\n", m);
    }
    fclose(m);
    if (!pdf)
        fprintf(f, "<svg xmlns=\"http://www.w3.org/2000/svg\" width=\"%d\" height=\"%d\" viewBox=\"0 0 %d %d\">\n"
                   "<rect width=\"100%%\" height=\"100%%\" fill=\"white\"/>\n%s</svg>\n", a.w, a.h, a.w, a.h, body);
    else {
        fputs("%PDF-1.4\n", f);
        at[1] = ftell(f); fputs("1 0 obj << /Type /Catalog /Pages 2 0 R >> endobj\n", f);
        at[2] = ftell(f); fputs("2 0 obj << /Type /Pages /Kids [3 0 R] /Count 1 >> endobj\n", f);
        at[3] = ftell(f); fprintf(f, "3 0 obj << /Type /Page /Parent 2 0 R /MediaBox [0 0 %d %d] /Contents 4 0 R >> endobj\n", a.w, a.h);
        at[4] = ftell(f); fprintf(f, "4 0 obj << /Length %zu >> stream\n%s\nendstream endobj\n", size, body);
        len = ftell(f);
        fputs("xref\n0 5\n0000000000 65535 f \n", f);
        for (int i = 1; i <= 4; i++) fprintf(f, "%010ld 00000 n \n", at[i]);
        fprintf(f, "trailer << /Size 5 /Root 1 0 R >>\nstartxref\n%ld\n%%%%EOF\n", len);
    }
    free(body);
    return 1;
}

/* Draws pts with p's pen colour, width and clip on a white cw x ch canvas into path, as the image
   format fmt asks: 1 BMP, 2 JPG, 3 PNG, 4 GIF, 5 TIFF, 7 PDF, 8 SVG. */
static int32_t drawimage(const struct dev *p, const PT *pts, int n, int cw, int ch, const char *path, int32_t dpi, uint32_t fmt)
{
    static const char *codec[] = { "", "", "mjpeg", "png", "gif", "tiff" };
    struct area a = area(p, pts, n, cw, ch);
    if (!path || !*path || a.w < 1 || a.h < 1 || a.w > 30000 || a.h > 30000)
        return ERR_PARAM;
    if (fmt == 7 || fmt == 8) {
        FILE *f = fopen(path, "wb");
        int ok = f && vector(p, pts, n, a, f, fmt == 7);
        if (f && fclose(f)) ok = 0;
        return ok ? OK : ERR_SAVEFAIL;
    }
    size_t stride = ((size_t)a.w * 3 + 3) & ~(size_t)3, size = stride * a.h;
    unsigned char *img = malloc(54 + size), *px = img + 54;
    memset(px, 255, size);
    /* BMP rows run bottom up: start at the last row and step back */
    render(p, pts, n, a, px + (a.h - 1) * stride, -(ptrdiff_t)stride);
    uint32_t ppm = (dpi == 0 ? 150 : dpi == 1 ? 300 : dpi) * 10000 / 254;
    memset(img, 0, 54);
    img[0] = 'B'; img[1] = 'M';
    put32(img + 2, 54 + size); put32(img + 10, 54); put32(img + 14, 40);
    put32(img + 18, a.w); put32(img + 22, a.h); img[26] = 1; img[28] = 24;
    put32(img + 34, size); put32(img + 38, ppm); put32(img + 42, ppm);
    char tmp[] = "/tmp/telrarix-XXXXXX.bmp";
    int fd = fmt == 1 ? -1 : mkstemps(tmp, 4);
    FILE *f = fmt == 1 ? fopen(path, "wb") : fd >= 0 ? fdopen(fd, "wb") : NULL;
    int ok = f && fwrite(img, 54 + size, 1, f) == 1;
    if (f && fclose(f)) ok = 0;
    if (fmt != 1 && fd >= 0) {
        const char *args[] = { "-i", tmp, "-f", "image2", "-update", "1", "-c:v", codec[fmt], path, NULL };
        ok = ok && ffmpeg(args, NULL, 0);
        unlink(tmp);
    }
    free(img);
    return ok ? OK : ERR_SAVEFAIL;
}

/* ---- Base64 of the packets: "TRX1", canvas width, height, count, then x y press end each ---- */

static const char b64[] = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/";

/* The Base64 text of len bytes of raw, in a new buffer. */
static char *base64(const unsigned char *raw, size_t len)
{
    char *out = malloc((len + 2) / 3 * 4 + 1);
    size_t k = 0;
    for (size_t i = 0; i < len; i += 3) {
        uint32_t v = raw[i] << 16 | (i + 1 < len ? raw[i + 1] << 8 : 0) | (i + 2 < len ? raw[i + 2] : 0);
        out[k++] = b64[v >> 18];
        out[k++] = b64[v >> 12 & 63];
        out[k++] = i + 1 < len ? b64[v >> 6 & 63] : '=';
        out[k++] = i + 2 < len ? b64[v & 63] : '=';
    }
    out[k] = 0;
    return out;
}

static char *encode(int32_t d, uint32_t fmt)
{
    char *out = NULL;
    pthread_mutex_lock(&mx);
    struct dev *p = ready(d);
    if (p && fmt >= 1 && fmt <= 6) {
        size_t len = 16 + 16 * (size_t)p->n;
        unsigned char *raw = malloc(len);
        memcpy(raw, "TRX1", 4);
        put32(raw + 4, p->cw); put32(raw + 8, p->ch); put32(raw + 12, p->n);
        for (int i = 0; i < p->n; i++) {
            put32(raw + 16 + 16 * i, p->pts[i].x); put32(raw + 20 + 16 * i, p->pts[i].y);
            put32(raw + 24 + 16 * i, p->pts[i].press); put32(raw + 28 + 16 * i, p->pts[i].end);
        }
        out = base64(raw, len);
        free(raw);
    }
    pthread_mutex_unlock(&mx);
    return out;
}

static int32_t get32(const unsigned char *b) { return (int32_t)(b[0] | b[1] << 8 | b[2] << 16 | (uint32_t)b[3] << 24); }

/* Decodes enc into a packet list (and the canvas size); NULL when enc is not such data. */
static PT *unpack(const char *enc, int *n, int *cw, int *ch)
{
    size_t len = strlen(enc), k = 0;
    unsigned char *raw = malloc(len / 4 * 3 + 3);
    uint32_t v = 0;
    int bits = 0, pad = 0;
    PT *pts = NULL;
    for (const char *c = enc; *c; c++) {
        const char *at = strchr(b64, *c);
        if (*c == '=') { pad++; continue; }
        if (!at || pad) { k = 0; break; }
        v = v << 6 | (uint32_t)(at - b64);
        if ((bits += 6) >= 8) raw[k++] = v >> (bits -= 8);
    }
    if (k >= 16 && (len % 4) == 0 && !memcmp(raw, "TRX1", 4)) {
        *cw = get32(raw + 4); *ch = get32(raw + 8); *n = get32(raw + 12);
        if (*n >= 0 && k == 16 + 16 * (size_t)*n) {
            pts = malloc((*n ? *n : 1) * sizeof(PT));
            for (int i = 0; i < *n; i++)
                pts[i] = (PT){ get32(raw + 16 + 16 * i), get32(raw + 20 + 16 * i),
                               get32(raw + 24 + 16 * i), get32(raw + 28 + 16 * i) != 0 };
        }
    }
    free(raw);
    return pts;
}

static int32_t decode(int32_t d, uint32_t fmt, const uint16_t *enc, const uint16_t *file)
{
    char *s = utf8(enc), *path = utf8(file);
    int n = 0, cw = 0, ch = 0;
    int32_t r = ERR_NOREADY;
    pthread_mutex_lock(&mx);
    struct dev *p = ready(d);
    if (p) {
        PT *pts = unpack(s, &n, &cw, &ch);
        r = pts ? OK : ERR_PARAM;
        if (fmt == 6) {   /* the decoded packets replace the last ones, none when not such data */
            free(p->dec);
            p->dec = pts, p->ndec = pts ? n : 0, pts = NULL;
        } else if (pts) {
            r = fmt >= 1 && fmt <= 5 ? drawimage(p, pts, n, cw, ch, path, 0, fmt) : ERR_PARAM;
        }
        free(pts);
    }
    pthread_mutex_unlock(&mx);
    free(s);
    free(path);
    return r;
}

/* ---- The calls, one body per family ---------------------------------------------------------- */

/* Runs the statements on the initialised device p with mx held; the result is r, ERR_NOREADY otherwise. */
#define ON_DEV(d, ...) { int32_t r = ERR_NOREADY; struct dev *p; pthread_mutex_lock(&mx); \
    if ((p = ready(d))) { r = OK; __VA_ARGS__; } pthread_mutex_unlock(&mx); return r; }

static int32_t saveimage(int32_t d, uint32_t fmt, const uint16_t *name, int32_t dpi)
{
    char *path = utf8(name);
    int32_t r = ERR_NOREADY;
    pthread_mutex_lock(&mx);
    struct dev *p = ready(d);
    if (p)
        r = (fmt >= 1 && fmt <= 5) || fmt == 7 || fmt == 8 ? drawimage(p, p->pts, p->n, p->cw, p->ch, path, dpi, fmt) : ERR_PARAM;
    pthread_mutex_unlock(&mx);
    free(path);
    return r;
}

/* Renders the packets recorded since EnableSaveVideoData as frames of the signature growing stroke
   by stroke and has ffmpeg write them as an MP4 (fmt 1) or WMV (fmt 2) at fps, the index of the
   apps' frame rate list. */
static int32_t savevideo(int32_t d, uint32_t fmt, int32_t fps, const uint16_t *name)
{
    static const int rates[] = { 5, 10, 15, 20, 25, 30, 60, 90, 120, 150 };
    char *path = utf8(name), size[32], rate[8];
    int32_t r = ERR_NOREADY;
    pthread_mutex_lock(&mx);
    struct dev *p = ready(d);
    if (p && (!p->video || p->n <= p->vfrom))
        r = ERR_NOVIDEO;
    else if (p && (fmt < 1 || fmt > 2 || fps < 1 || fps > 10 || !*path))
        r = ERR_PARAM;
    else if (p) {
        PT *pts = p->pts + p->vfrom;
        int n = p->n - p->vfrom, frames = 0;
        struct area a = { p->cw + (p->cw & 1), p->ch + (p->ch & 1), 0, 0 };   /* even, as the codecs need */
        size_t len = (size_t)a.w * a.h * 3;
        unsigned char *video = NULL;
        for (int i = 0; i < n; i++)
            if (pts[i].end || i == n - 1) {
                video = realloc(video, len * ++frames);
                memset(video + len * (frames - 1), 255, len);
                render(p, pts, i + 1, a, video + len * (frames - 1), a.w * 3);
            }
        snprintf(size, sizeof size, "%dx%d", a.w, a.h);
        snprintf(rate, sizeof rate, "%d", rates[fps - 1]);
        const char *args[] = { "-f", "rawvideo", "-pix_fmt", "bgr24", "-s", size, "-r", rate, "-i", "-", "-pix_fmt", "yuv420p",
                               "-c:v", fmt == 1 ? "libx264" : "wmv2", "-f", fmt == 1 ? "mp4" : "asf", path, NULL };
        r = a.w > 1 && a.h > 1 && ffmpeg(args, video, len * frames) ? OK : ERR_SAVEFAIL;
        free(video);
    }
    pthread_mutex_unlock(&mx);
    free(path);
    return r;
}

static int32_t devinfo(int32_t d, int32_t idx, void *out)
{
    int32_t r = ERR_NOREADY;
    pthread_mutex_lock(&mx);
    int on = ready(d) != NULL;
    if (idx == 1 && out) {
        *(intptr_t *)out = on ? OK : ERR_NOREADY;   /* HW_GET_STATUS: 0 means connected */
        r = on ? OK : ERR_NOREADY;
    } else if (on) {
        r = OK;
        if (!out) r = ERR_PARAM;
        else if (idx == 2 || idx == 3) *(PPAXIS *)out = (PPAXIS){ 0, 65535 };
        else if (idx == 4) *(intptr_t *)out = 1023;
        else if (idx == 5) strcpy(out, "TelraRix (stand-in)");
        else if (idx == 6) strcpy(out, names[d]);
        else if (idx == 7) *(intptr_t *)out = 1 << 16 | 0;   /* version 1.0, major<<16 | minor */
        else r = ERR_PARAM;
    }
    pthread_mutex_unlock(&mx);
    return r;
}

static char *inktime(int32_t d, int32_t i)
{
    char *s = NULL;
    pthread_mutex_lock(&mx);
    struct dev *p = ready(d);
    if (p && i >= 0 && i < p->n) {
        time_t t = p->ms[i] / 1000;
        struct tm tm;
        localtime_r(&t, &tm);
        s = malloc(32);
        strftime(s, 20, "%Y-%m-%d %H:%M:%S", &tm);
        sprintf(s + 19, ".%03d", (int)(p->ms[i] % 1000));
    }
    pthread_mutex_unlock(&mx);
    return s;
}

static int32_t savedata(int32_t d, const uint16_t *name, int32_t idx)
{
    char *path = utf8(name), *buf = NULL;
    FILE *f = idx >= 1 && idx <= 5 ? fopen(path, "rb") : NULL;
    long len = -1;
    if (f && fseek(f, 0, SEEK_END) == 0 && (len = ftell(f)) >= 0) {
        rewind(f);
        buf = malloc(len ? len : 1);
        if (fread(buf, 1, len, f) != (size_t)len) len = -1;
    }
    if (f) fclose(f);
    free(path);
    int32_t r = ERR_NOREADY;
    pthread_mutex_lock(&mx);
    struct dev *p = ready(d);
    if (p && (idx < 1 || idx > 5)) r = ERR_PARAM;
    else if (p && len < 0) r = ERR_FAIL;
    else if (p) { free(p->slot[idx]); p->slot[idx] = buf; p->slotlen[idx] = len; buf = NULL; r = OK; }
    pthread_mutex_unlock(&mx);
    free(buf);
    return r;
}

static int32_t readdata(int32_t d, const uint16_t *name, int32_t idx)
{
    char *path = utf8(name);
    int32_t r = ERR_NOREADY;
    pthread_mutex_lock(&mx);
    struct dev *p = ready(d);
    if (p && (idx < 1 || idx > 5)) r = ERR_PARAM;
    else if (p && !p->slot[idx]) r = ERR_FAIL;
    else if (p) {
        FILE *f = fopen(path, "wb");
        int ok = f && fwrite(p->slot[idx], 1, p->slotlen[idx], f) == p->slotlen[idx];
        if (f && fclose(f)) ok = 0;
        r = ok ? OK : ERR_SAVEFAIL;
    }
    pthread_mutex_unlock(&mx);
    free(path);
    return r;
}

static int32_t cleardata(int32_t d, int32_t idx)   /* 0 clears every slot, 1..5 one */
ON_DEV(d, if (idx < 0 || idx > 5) r = ERR_PARAM;
          else for (int i = 1; i <= 5; i++) if (!idx || i == idx) { free(p->slot[i]); p->slot[i] = NULL; })

static int64_t stop(int32_t d) ON_DEV(d, p->init = 0; p->gen++; p->n = 0; p->calibrating = 0)
static int32_t count(int32_t d) ON_DEV(d, r = p->n)
static int32_t clear(int32_t d) ON_DEV(d, p->n = p->vfrom = 0)
static int32_t packets(int32_t d, PACKETS *k)
ON_DEV(d, int i = k ? k->btn : -1;
          if (i < 0 || i >= p->n) r = ERR_PARAM;
          else { k->X = p->pts[i].x; k->Y = p->pts[i].y; k->Press = p->pts[i].press; k->bStrokeEnd = p->pts[i].end; })
static int32_t deccount(int32_t d) ON_DEV(d, r = p->ndec)
static int32_t decdata(int32_t d, int32_t i, int32_t type)
ON_DEV(d, if (i < 0 || i >= p->ndec || type < 1 || type > 3) r = ERR_PARAM;
          else r = type == 1 ? p->dec[i].x : type == 2 ? p->dec[i].y : p->dec[i].end)
static int32_t pencolor(int32_t d, uint32_t cr, uint32_t cg, uint32_t cb)
ON_DEV(d, if (cr > 255 || cg > 255 || cb > 255) r = ERR_PARAM; else { p->r = cr; p->g = cg; p->b = cb; })
static int32_t penstyle(int32_t d, uint32_t s) ON_DEV(d, if (s > 1) r = ERR_PARAM; else p->style = s)
static int32_t penwidth(int32_t d, uint32_t w) ON_DEV(d, if (w < 1 || w > 8) r = ERR_PARAM; else p->width = w)
static int32_t setclip(int32_t d, int32_t on, uint32_t h, uint32_t v) ON_DEV(d, p->clip = on != 0; p->hmargin = h; p->vmargin = v)
static int32_t enablevideo(int32_t d, int32_t on) ON_DEV(d, p->video = on != 0; p->vfrom = p->n)
static int32_t statuscb(int32_t d, STATUSCB cb) ON_DEV(d, p->status = cb)
static int32_t realtimecb(int32_t d, REALTIMECB cb) ON_DEV(d, p->realtime = cb)
static int32_t canvas(int32_t d, int32_t x, int32_t y, int32_t w, int32_t h)
ON_DEV(d, (void)x; (void)y; if (w < 1 || h < 1) r = ERR_PARAM; else { p->cw = w; p->ch = h; })
static int32_t led(int32_t d, int on) ON_DEV(d, p->led = on)
static int32_t showver(int32_t d, int32_t on) ON_DEV(d, p->showver = on != 0)
static int32_t padid(int32_t d, char *id) ON_DEV(d, if (!id) r = ERR_PARAM; else sprintf(id, "PAD%07d", d))
static int32_t penid(int32_t d, char *buf, uint32_t len, uint32_t *idlen)
ON_DEV(d, if (!buf || !len) r = ERR_PARAM;
          else { snprintf(buf, len, "PEN%07d", d); if (idlen) *idlen = strlen(buf); })
static int32_t hwversion(int32_t d, char *v) ON_DEV(d, if (!v) r = ERR_PARAM; else strcpy(v, "V1.00.00"))
static int32_t fparea(int32_t d, void *hwnd, int32_t x, int32_t y, int32_t w, int32_t h)
ON_DEV(d, if (w < 1 || h < 1) r = ERR_PARAM; else { p->fphwnd = hwnd; p->fpx = x; p->fpy = y; p->fpw = w; p->fph = h; })
static int32_t mouse(int32_t d, int32_t on) ON_DEV(d, p->mouse = on != 0)
static int32_t fpthreshold(int32_t d, int32_t v) ON_DEV(d, if (v < 0) r = ERR_PARAM; else p->fpthreshold = v)
static int32_t sendtext(int32_t d, const DISPLAYSTRINGLIST *l, uint8_t cr, uint8_t cg, uint8_t cb)
ON_DEV(d, if (!l || l->ActualLength < 0 || l->ActualLength > 50) r = ERR_PARAM;
          else { p->text = *l; p->tr = cr; p->tg = cg; p->tb = cb; })
static int32_t calbegin(int32_t d) ON_DEV(d, p->calibrating = 1)
static int32_t calend(int32_t d, int32_t accept) ON_DEV(d, (void)accept; if (!p->calibrating) r = ERR_FAIL; else p->calibrating = 0)

static void about(const char *model)
{
    fprintf(stderr, "TelraRixToolSDK stand-in, %s: a plain replacement for the pad SDK; pen input from TELRARIX_PEN.\n", model);
}

/* ---- Exports: the functions ValdeTro and TalvoZa call, stamped per model prefix ------------ */

#define ALL(X) X(PPNature) X(PPL398) X(PPL500) X(PPL501F) X(PPW300) X(PPL1000) X(PPLC700) X(PPE640) X(PPL401F)
#define COMMON(P) \
    void P##_AboutBox(void) { about(#P); } \
    int64_t P##_UnInitialDevice(int32_t d) { return stop(d); } \
    int32_t P##_Clear(int32_t d) { return clear(d); } \
    int32_t P##_SetPenColor(int32_t d, uint32_t r, uint32_t g, uint32_t b) { return pencolor(d, r, g, b); } \
    int32_t P##_SetPenStyle(int32_t d, uint32_t s) { return penstyle(d, s); } \
    int32_t P##_SetPenWidth(int32_t d, uint32_t w) { return penwidth(d, w); } \
    int32_t P##_SetSaveCenterImageClip(int32_t d, int32_t on, uint32_t h, uint32_t v) { return setclip(d, on, h, v); } \
    int32_t P##_getDeviceInfo(int32_t d, int32_t idx, void *out) { return devinfo(d, idx, out); } \
    int32_t P##_GetTotalPacketsNumber(int32_t d) { return count(d); } \
    int32_t P##_getPackets(int32_t d, PACKETS *k) { return packets(d, k); } \
    char *P##_GetInkPointTime(int32_t d, int32_t i) { return inktime(d, i); } \
    void P##_FreeInkPointTime(int32_t d, char *s) { (void)d; free(s); } \
    char *P##_PacketsBase64Encode(int32_t d, uint32_t fmt) { return encode(d, fmt); } \
    void P##_PacketsBase64EncodeFree(int32_t d, char *s) { (void)d; free(s); } \
    int32_t P##_Base64Decode(int32_t d, uint32_t fmt, const uint16_t *enc, const uint16_t *file) { return decode(d, fmt, enc, file); } \
    int32_t P##_GetTotalDecodePacketsNumber(int32_t d) { return deccount(d); } \
    int32_t P##_GetDecodePacketsData(int32_t d, int32_t i, int32_t type) { return decdata(d, i, type); } \
    int32_t P##_SaveDrawingImage(int32_t d, uint32_t fmt, const uint16_t *name, int32_t dpi) { return saveimage(d, fmt, name, dpi); } \
    int32_t P##_SaveDrawingVideo(int32_t d, uint32_t fmt, int32_t fps, const uint16_t *name) { return savevideo(d, fmt, fps, name); } \
    int32_t P##_EnableSaveVideoData(int32_t d, int32_t on) { return enablevideo(d, on); }
ALL(COMMON)

#define INITIAL(P) \
    int32_t P##_InitialDevice(int32_t d, void *hwnd, int32_t x, int32_t y, int32_t w, int32_t h) { (void)x; (void)y; return start(d, hwnd, w, h); } \
    int32_t P##_SignatureStatusCallback(int32_t d, STATUSCB cb) { return statuscb(d, cb); }
INITIAL(PPL398) INITIAL(PPL500) INITIAL(PPL501F) INITIAL(PPW300) INITIAL(PPL1000) INITIAL(PPLC700) INITIAL(PPE640) INITIAL(PPL401F)

intptr_t PPNature_InitialDevice(int32_t d, void *hwnd) { return start(d, hwnd, 0, 0) ? OK : ERR_NOREADY; }
int32_t PPNature_SetCanvasSize(int32_t d, int32_t x, int32_t y, int32_t w, int32_t h) { return canvas(d, x, y, w, h); }

#define REALTIME(P) int32_t P##_RealTimeSignatureDataCallback(int32_t d, REALTIMECB cb) { return realtimecb(d, cb); }
REALTIME(PPL398) REALTIME(PPL500) REALTIME(PPL501F) REALTIME(PPW300) REALTIME(PPLC700) REALTIME(PPE640) REALTIME(PPL401F)

#define PADID(P) int32_t P##_GetHWPadID(int32_t d, char *id) { return padid(d, id); }
PADID(PPL398) PADID(PPL500) PADID(PPL501F) PADID(PPL1000) PADID(PPLC700) PADID(PPE640) PADID(PPL401F)

#define IDS(P) \
    int32_t P##_GetHWPenID(int32_t d, char *buf, uint32_t len, uint32_t *idlen) { return penid(d, buf, len, idlen); } \
    int32_t P##_GetHWVersionID(int32_t d, char *v) { return hwversion(d, v); }
IDS(PPL398) IDS(PPL500) IDS(PPL501F) IDS(PPL401F)

#define DATA(P) \
    int32_t P##_SaveDeviceData(int32_t d, const uint16_t *path, int32_t idx) { return savedata(d, path, idx); } \
    int32_t P##_ReadDeviceData(int32_t d, const uint16_t *path, int32_t idx) { return readdata(d, path, idx); } \
    int32_t P##_ClearDeviceData(int32_t d, int32_t idx) { return cleardata(d, idx); }
DATA(PPL398) DATA(PPL500) DATA(PPL501F)

#define LED(P) \
    int32_t P##_OpenLed(int32_t d) { return led(d, 1); } \
    int32_t P##_CloseLed(int32_t d) { return led(d, 0); } \
    int32_t P##_DisplayHWVersion(int32_t d, int32_t on) { return showver(d, on); }
LED(PPL398) LED(PPL500)

#define FPAREA(P) int32_t P##_SetDisplayedFPImageAt(int32_t d, void *hwnd, int32_t x, int32_t y, int32_t w, int32_t h) { return fparea(d, hwnd, x, y, w, h); }
FPAREA(PPL501F) FPAREA(PPL1000) FPAREA(PPL401F)

int32_t PPL1000_EnableMouse(int32_t d, int32_t on) { return mouse(d, on); }
int32_t PPL1000_SetCaptureFPImageThresholdValue(int32_t d, int32_t v) { return fpthreshold(d, v); }

/* The Base64 of the last captured fingerprint's feature data ("fp" in the pen file), NULL before. */
char *PPL401F_GetFPFeatureBase64Data(int32_t d)
{
    pthread_mutex_lock(&mx);
    struct dev *p = ready(d);
    char *s = p && p->fp ? base64((unsigned char *)p->fp, strlen(p->fp)) : NULL;
    pthread_mutex_unlock(&mx);
    return s;
}
void PPL401F_FreeFPFeatureBase64Data(int32_t d, char *s) { (void)d; free(s); }
int32_t PPL401F_SendTextToDevice(int32_t d, const DISPLAYSTRINGLIST *l, uint8_t r, uint8_t g, uint8_t b) { return sendtext(d, l, r, g, b); }

int32_t PPL398_BeginCalibrate(int32_t d) { return calbegin(d); }
int32_t PPL398_EndCalibrate(int32_t d, int32_t accept) { return calend(d, accept); }
