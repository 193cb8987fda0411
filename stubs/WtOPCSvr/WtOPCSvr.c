/* Stands in for the OPC server toolkit WtOPCSvr.dll that 001_Landador/src/Driver/ServerOPC.vb
 * declares. Written from those calls: only the members ServerOPC calls. It keeps the tags in
 * memory and serves them to line clients on 127.0.0.1:$WTOPCSVR_PORT (default 48400), one
 * command a line, one reply line each (LIST also sends one line per tag before its reply):
 *   LIST | READ name | WRITE name value | REMOVE name | STATUS (state, clients, server rate, vendor)
 * A name ends at the first tab or space in WRITE. Each connection counts as a client.
 * RequestDisconnect sends each client the line SHUTDOWN (the OPC shutdown request); a client
 * leaves by closing its connection, or stays. UninitWTOPCsvr closes every connection.
 * READ or WRITE of a tag that is missing or suspended first calls the unknown-item callback;
 * when no client uses a tag any more (REMOVE, disconnect) the removed-item callback runs.
 * Deactivate30MinTimer accepts no code, so clients are served for 30 minutes after InitWTOPCsvr.
 * Mono passes Object as a VARIANT (with MarshalAs Struct) and frees BSTRs as Mono 6.8 on Linux
 * allocates them: malloc'd block, 4-byte byte length, then the UTF-16 text. */
#include <arpa/inet.h>
#include <errno.h>
#include <iconv.h>
#include <pthread.h>
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/socket.h>
#include <time.h>
#include <unistd.h>

enum { VT_EMPTY = 0, VT_I2 = 2, VT_I4, VT_R4, VT_R8, VT_BSTR = 8, VT_BOOL = 11, VT_I1 = 16,
       VT_UI1, VT_UI2, VT_UI4, VT_I8, VT_UI8, MAXCLIENTS = 32 };
typedef struct {
    uint16_t vt, r1, r2, r3;
    union { int8_t c; uint8_t b; int16_t i; uint16_t ui; int32_t l; uint32_t ul; int64_t ll;
            uint64_t ull; float f; double d; uint16_t *s; struct { void *a, *b; } rec; };
} VARIANT;
typedef struct { char *name; VARIANT val; short quality; int64_t time; int writable, suspended;
                 uint32_t users; } Tag;

static pthread_mutex_t mx = PTHREAD_MUTEX_INITIALIZER;
static Tag *tags;
static int ntags, nclients, state, srvrate, listener = -1, fds[MAXCLIENTS];
static char *vendor;
static time_t started;
static pthread_t acceptor;
static void (*cbWrite)(int, VARIANT *, int *);
static void (*cbUnknown)(const char *, const char *);
static void (*cbRemoved)(int, const char *, const char *);
static void (*cbDisconnect)(int);
static void (*cbMsg)(const char *);

static uint16_t *bstr(const void *text, uint32_t bytes) {
    uint32_t *b = malloc(4 + bytes + 2);
    b[0] = bytes;
    memcpy(b + 1, text, bytes);
    memset((char *)(b + 1) + bytes, 0, 2);
    return (uint16_t *)(b + 1);
}
static void vclear(VARIANT *v) {
    if (v->vt == VT_BSTR && v->s) free((uint32_t *)v->s - 1);
    v->vt = VT_EMPTY;
}
static int vcopy(VARIANT *d, const VARIANT *s) {
    if (!(s->vt == VT_EMPTY || (s->vt >= VT_I2 && s->vt <= VT_R8) || s->vt == VT_BSTR ||
          s->vt == VT_BOOL || (s->vt >= VT_I1 && s->vt <= VT_UI8))) return 0;
    *d = *s;
    if (s->vt == VT_BSTR && s->s) d->s = bstr(s->s, ((uint32_t *)s->s)[-1]);
    return 1;
}
static int64_t geti(const VARIANT *v) {
    switch (v->vt) {
    case VT_I1: return v->c;   case VT_UI1: return v->b;  case VT_I2: return v->i;
    case VT_UI2: return v->ui; case VT_I4: return v->l;   case VT_UI4: return v->ul;
    default: return v->ll;
    }
}
static size_t conv(const char *to, const char *from, const void *in, size_t n, char *out, size_t max) {
    iconv_t cd = iconv_open(to, from);
    char *i = (char *)in, *o = out;
    size_t left = max;
    iconv(cd, &i, &n, &o, &left);
    iconv_close(cd);
    return max - left;
}
static void vtext(const VARIANT *v, char *out, size_t max) {
    switch (v->vt) {
    case VT_EMPTY: *out = 0; break;
    case VT_R4: snprintf(out, max, "%.7g", v->f); break;
    case VT_R8: snprintf(out, max, "%.15g", v->d); break;
    case VT_BOOL: snprintf(out, max, v->i ? "True" : "False"); break;
    case VT_UI8: snprintf(out, max, "%llu", (unsigned long long)v->ull); break;
    case VT_BSTR: out[v->s ? conv("UTF-8", "UTF-16LE", v->s, ((uint32_t *)v->s)[-1], out, max - 1) : 0] = 0; break;
    default: snprintf(out, max, "%lld", (long long)geti(v));
    }
}
/* Text to a VARIANT of type vt; an empty tag takes text. Returns 0 when the text does not fit. */
static int vparse(int vt, const char *t, VARIANT *v) {
    char *end, buf[4096];
    memset(v, 0, sizeof *v);
    v->vt = vt;
    switch (vt) {
    case VT_EMPTY: case VT_BSTR:
        v->vt = VT_BSTR;
        v->s = bstr(buf, conv("UTF-16LE", "UTF-8", t, strlen(t), buf, sizeof buf));
        return 1;
    case VT_BOOL:
        if (!strcasecmp(t, "true") || !strcmp(t, "1") || !strcmp(t, "-1")) v->i = -1;
        else if (strcasecmp(t, "false") && strcmp(t, "0")) return 0;
        return 1;
    case VT_R4: v->f = strtof(t, &end); break;
    case VT_R8: v->d = strtod(t, &end); break;
    case VT_UI8: v->ull = strtoull(t, &end, 10); break;
    default: {
        long long x = strtoll(t, &end, 10);
        if (vt == VT_I1 || vt == VT_UI1) v->b = (uint8_t)x;
        else if (vt == VT_I2 || vt == VT_UI2) v->ui = (uint16_t)x;
        else if (vt == VT_I4 || vt == VT_UI4) v->ul = (uint32_t)x;
        else v->ll = x;
        if (geti(v) != x) return 0;
    }
    }
    return *t && !*end;
}
static int64_t now(void) {
    struct timespec ts;
    clock_gettime(CLOCK_REALTIME, &ts);
    return ((int64_t)ts.tv_sec + 11644473600LL) * 10000000 + ts.tv_nsec / 100;
}
static Tag *tag(int h) { return h >= 1 && h <= ntags && tags[h - 1].name ? &tags[h - 1] : NULL; }
static int find(const char *name) {
    for (int h = 1; h <= ntags; h++)
        if (tag(h) && !strcmp(tags[h - 1].name, name)) return h;
    return 0;
}
/* Client c starts using a tag; returns its handle, or 0 when the server has no such tag. */
static int use(int c, const char *name) {
    pthread_mutex_lock(&mx);
    int h = find(name), known = h && !tags[h - 1].suspended;
    pthread_mutex_unlock(&mx);
    if (!known && cbUnknown) cbUnknown("", name);
    pthread_mutex_lock(&mx);
    h = find(name);
    if (h && tags[h - 1].suspended) h = 0;
    if (h) tags[h - 1].users |= 1u << c;
    pthread_mutex_unlock(&mx);
    return h;
}
/* Client c stops using tag h; the last user gone calls the removed-item callback. */
static int release(int c, int h) {
    char *name = NULL;
    int used = 0;
    pthread_mutex_lock(&mx);
    Tag *t = tag(h);
    if (t && (t->users & (1u << c))) {
        used = 1;
        if (!(t->users &= ~(1u << c))) name = strdup(t->name);
    }
    pthread_mutex_unlock(&mx);
    if (name && cbRemoved) cbRemoved(h, "", name);
    free(name);
    return used;
}
static void say(int fd, const char *fmt, ...) {
    char line[4200];
    va_list ap;
    va_start(ap, fmt);
    int n = vsnprintf(line, sizeof line - 1, fmt, ap);
    va_end(ap);
    if (n > (int)sizeof line - 2) n = sizeof line - 2;
    line[n] = '\n';
    send(fd, line, n + 1, MSG_NOSIGNAL);
}
static void command(int c, int fd, char *cmd) {
    char *arg = strchr(cmd, ' '), text[4096], *value = NULL;
    if (arg) *arg++ = 0; else arg = "";
    if (time(NULL) - started >= 1800) { say(fd, "ERR 30-minute limit reached"); return; }
    if (!strcasecmp(cmd, "LIST")) {
        int n = 0;
        pthread_mutex_lock(&mx);
        for (int h = 1; h <= ntags; h++)
            if (tag(h)) { say(fd, "%s", tags[h - 1].name); n++; }
        pthread_mutex_unlock(&mx);
        say(fd, "OK %d", n);
    } else if (!strcasecmp(cmd, "STATUS")) {
        say(fd, "OK %d %d %d %s", state, nclients, srvrate, vendor ? vendor : "");
    } else if (!strcasecmp(cmd, "REMOVE")) {
        pthread_mutex_lock(&mx);
        int h = find(arg);
        pthread_mutex_unlock(&mx);
        say(fd, release(c, h) ? "OK" : "ERR not in use: %s", arg);
    } else if (!strcasecmp(cmd, "READ") || !strcasecmp(cmd, "WRITE")) {
        int write = !strcasecmp(cmd, "WRITE");
        if (write && ((value = strchr(arg, '\t')) || (value = strchr(arg, ' ')))) *value++ = 0;
        if (write && !value) { say(fd, "ERR usage: WRITE name value"); return; }
        int h = use(c, arg), vt = 0, writable = 0;
        if (!h) { say(fd, "ERR unknown item: %s", arg); return; }
        pthread_mutex_lock(&mx);
        Tag *t = tag(h);
        if (t) {
            vt = t->val.vt;
            writable = t->writable;
            vtext(&t->val, text, sizeof text);
            time_t secs = t->time / 10000000 - 11644473600LL;
            char when[32];
            struct tm tm;
            strftime(when, sizeof when, "%Y-%m-%dT%H:%M:%SZ", gmtime_r(&secs, &tm));
            if (!write) say(fd, "OK %d %s %s", t->quality, when, text);
        }
        pthread_mutex_unlock(&mx);
        if (!t) say(fd, "ERR unknown item: %s", arg);
        if (!t || !write) return;
        VARIANT v;
        int err = 0;
        if (!writable) say(fd, "ERR read-only: %s", arg);
        else if (!vparse(vt, value, &v)) { vclear(&v); say(fd, "ERR not a value of type %d: %s", vt, value); }
        else if (!cbWrite) { vclear(&v); say(fd, "ERR no write handler"); }
        else {
            uint16_t *sent = v.vt == VT_BSTR ? v.s : NULL;
            cbWrite(h, &v, &err);
            /* Mono writes a new BSTR back into v and leaves the one sent here to its sender. */
            if (sent && (v.vt != VT_BSTR || v.s != sent)) free((uint32_t *)sent - 1);
            vclear(&v);
            say(fd, err ? "ERR %d" : "OK", err);
        }
    } else say(fd, "ERR unknown command: %s", cmd);
}
static void *client(void *p) {
    int c = (int)(intptr_t)p, fd = fds[c];
    FILE *in = fdopen(fd, "r");
    char *line = NULL;
    size_t size = 0;
    if (cbMsg) cbMsg("client connected");
    while ((errno = 0, getline(&line, &size, in)) > 0) {
        line[strcspn(line, "\r\n")] = 0;
        command(c, fd, line);
    }
    /* Mono interrupts the threads that called into it when it exits: no calls back then. */
    int exiting = errno == EINTR;
    free(line);
    for (int h = 1; h <= ntags && !exiting; h++) release(c, h);
    pthread_mutex_lock(&mx);
    fds[c] = -1;
    int n = --nclients;
    fclose(in);
    pthread_mutex_unlock(&mx);
    if (exiting) return NULL;
    if (cbMsg) cbMsg("client disconnected");
    if (cbDisconnect) cbDisconnect(n);
    return NULL;
}
static void *accepting(void *unused) {
    int fd;
    pthread_t th;
    while ((fd = accept(listener, NULL, NULL)) >= 0) {
        pthread_mutex_lock(&mx);
        int c = 0;
        while (c < MAXCLIENTS && fds[c] >= 0) c++;
        if (c < MAXCLIENTS) { fds[c] = fd; nclients++; }
        pthread_mutex_unlock(&mx);
        if (c == MAXCLIENTS) close(fd);
        else if (!pthread_create(&th, NULL, client, (void *)(intptr_t)c)) pthread_detach(th);
    }
    return unused;
}

int InitWTOPCsvr(const uint8_t *clsid, int rate) {
    if (listener >= 0) return 1;
    const char *port = getenv("WTOPCSVR_PORT");
    struct sockaddr_in a = { .sin_family = AF_INET, .sin_port = htons(port ? atoi(port) : 48400),
                             .sin_addr.s_addr = htonl(INADDR_LOOPBACK) };
    int one = 1, fd = socket(AF_INET, SOCK_STREAM, 0);
    setsockopt(fd, SOL_SOCKET, SO_REUSEADDR, &one, sizeof one);
    if (bind(fd, (struct sockaddr *)&a, sizeof a) || listen(fd, 8)) { close(fd); return 0; }
    if (!started) {
        started = time(NULL);
        for (int c = 0; c < MAXCLIENTS; c++) fds[c] = -1;
    }
    listener = fd;
    srvrate = rate;
    pthread_create(&acceptor, NULL, accepting, NULL);
    return 1;
}
static void toClients(int shut) {
    pthread_mutex_lock(&mx);
    for (int c = 0; c < MAXCLIENTS; c++)
        if (fds[c] >= 0) { if (shut) shutdown(fds[c], SHUT_RDWR); else say(fds[c], "SHUTDOWN"); }
    pthread_mutex_unlock(&mx);
}
void RequestDisconnect(void) { toClients(0); }
int ResetServerRate(uint32_t rate) {
    srvrate = rate;
    return 1;
}
int UninitWTOPCsvr(void) {
    if (listener < 0) return 0;
    shutdown(listener, SHUT_RDWR);
    pthread_join(acceptor, NULL);
    close(listener);
    listener = -1;
    toClients(1);
    return 1;
}
int Deactivate30MinTimer(const char *code) { return 0; }
int SetVendorInfo(const char *info) {
    pthread_mutex_lock(&mx);
    free(vendor);
    vendor = strdup(info ? info : "");
    pthread_mutex_unlock(&mx);
    return 1;
}
void SetServerState(int s) { state = s; }
int NumbrClientConnections(void) { return nclients; }
int EnableWriteNotification(void *cb, int native) { cbWrite = cb; return 1; }
int EnableUnknownItemNotification(void *cb) { cbUnknown = cb; return 1; }
int EnableItemRemovalNotification(void *cb) { cbRemoved = cb; return 1; }
int EnableDisconnectNotification(void *cb) { cbDisconnect = cb; return 1; }
int EnableEventMsgs(void *cb) { cbMsg = cb; return 1; }

int CreateTag(const char *name, VARIANT value, short quality, int writable) {
    Tag t = { .quality = quality, .time = now(), .writable = writable, .suspended = 0 };
    pthread_mutex_lock(&mx);
    int h = name && *name && !find(name) && vcopy(&t.val, &value) ? ntags + 1 : -1;
    if (h > 0) {
        t.name = strdup(name);
        tags = realloc(tags, ++ntags * sizeof *tags);
        tags[h - 1] = t;
    }
    pthread_mutex_unlock(&mx);
    return h;
}
int UpdateTagWithTimeStamp(int h, VARIANT value, short quality, int64_t time) {
    VARIANT v;
    pthread_mutex_lock(&mx);
    Tag *t = tag(h);
    int ok = t && vcopy(&v, &value);
    if (ok) {
        vclear(&t->val);
        t->val = v;
        t->quality = quality;
        t->time = time;
    }
    pthread_mutex_unlock(&mx);
    return ok;
}
int UpdateTag(int h, VARIANT value, short quality) {
    return UpdateTagWithTimeStamp(h, value, quality, now());
}
int SuspendTagUpdates(int h, int on) {
    pthread_mutex_lock(&mx);
    Tag *t = tag(h);
    if (t) t->suspended = on != 0;
    pthread_mutex_unlock(&mx);
    return t != NULL;
}
int RemoveTag(int h) {
    pthread_mutex_lock(&mx);
    Tag *t = tag(h);
    if (t) {
        free(t->name);
        t->name = NULL;
        vclear(&t->val);
    }
    pthread_mutex_unlock(&mx);
    return t != NULL;
}
