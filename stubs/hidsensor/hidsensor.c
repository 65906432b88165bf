/* libhidsensor.so: a stand-in, under Mono on Linux, for the Windows calls that 002_HIDSICL imports from hid.dll,
   setupapi.dll, kernel32.dll (CreateFile, FormatMessageW) and user32.dll, and an emulated USB-HID RF power
   sensor behind them. No real device and no Windows DLL is involved; HIDSICL.dll.config maps the imports here.

   Sensors: HIDSENSOR_SERIALS="A10001,A10002" (six-character serials), read at every SetupDiGetClassDevs, so a
   program may change it in-process (Environment.SetEnvironmentVariable reaches setenv under Mono). Unset or
   empty: one sensor, SIM001; a value without any serial (",") lists none. A sensor keeps its state per serial
   for the life of the process. Device path: \\?\hid#vid_1a0d&pid_15d8#<serial>#{4d1e55b2-f16f-11cf-88cb-001111000030}.

   Plug and unplug: HIDSENSOR_FILE names a file whose first line takes the place of HIDSENSOR_SERIALS (a missing
   file counts as empty). A thread of the stand-in looks at it every 250 ms; once it was written, the next
   enumeration shows the list and the thread announces the change as Windows does: WM_DEVICECHANGE, wParam
   DBT_DEVNODES_CHANGED, posted through Mono's own message queue to every top-level window of the program,
   hidden ones included.

   I/O: CreateFile makes a pseudo-terminal, has Mono open its slave (Mono's FileStream accepts only handles that
   Mono opened) and starts a thread that serves the master side as the sensor: one 129-byte input report for each
   129-byte output report, framed as HID_SICL.vb frames them. The thread ends when the program closes its handle;
   the sensor's lock serialises all handles of one sensor, and its replies wait in one queue per sensor (a reader
   takes the reply to its own thread's query first). No external trigger ever comes: a reading asked for while the
   trigger source is EXT holds its read until DCL or ABORT, or until another source takes it.
   Strings arrive and leave as UTF-8; errors go out through errno as Windows codes (SetLastError). */
#define _GNU_SOURCE
#include <ctype.h>
#include <errno.h>
#include <fcntl.h>
#include <math.h>
#include <pthread.h>
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <termios.h>
#include <time.h>
#include <unistd.h>
#include <mono/metadata/appdomain.h>
#include <mono/metadata/class.h>
#include <mono/metadata/debug-helpers.h>
#include <mono/metadata/image.h>
#include <mono/metadata/object.h>
#include <mono/metadata/threads.h>

#define REPORT 129          /* report ID byte + 128 data bytes, both ways */
#define CHUNK 121           /* reply bytes per input report */
#define VID 0x1A0D
#define PID 0x15D8
#define DEFAULT_SERIAL "SIM001"
#define MAXSENS 64
#define NREG 10             /* *SAV / *RCL registers */
#define REGSIZE 400         /* bytes a saved register reports in MEM:CAT:STAT? */
#define NTAB 10             /* FDO tables, 6 bytes a point in MEM:CAT:TABL? */
#define NPTS 80
#define VLEN 48
#define NQ 8                /* replies waiting to be read */
#define NERR 20
#define MAKER "STANDIN"
#define MODEL "SIM-SENSOR"
#define FW "1.00.150_SIM"
#define LEVEL -20.0         /* signal at the sensor input, dBm */

/* ---- settings: normalised SCPI header, kind, power-on value, choices ---- */
enum { NUM, INT, BOOL, CHO, STR };
static const struct { const char *hdr; int kind; const char *dflt, *choices; } set[] = {
    {"FREQ", NUM, "1000000000"}, {"AVER:COUN", INT, "4"}, {"AVER:COUN:AUTO", BOOL, "1"},
    {"AVER:STAT", BOOL, "1"}, {"AVER:SDET", BOOL, "1"}, {"MRAT", CHO, "NORMAL", "NORMAL DOUBLE FAST"},
    {"CORR:DCYC", NUM, "1"}, {"CORR:DCYC:STAT", BOOL, "0"}, {"CORR:GAIN2", NUM, "0"}, {"CORR:GAIN2:STAT", BOOL, "0"},
    {"CORR:MLP:INP:STAT", BOOL, "0"}, {"CORR:CSET2:STAT", BOOL, "0"}, {"CORR:CSET2:SEL", STR, "CUSTOM_A"},
    {"POW:AC:RANG", INT, "0"}, {"POW:AC:RANG:AUTO", BOOL, "1"}, {"UNIT:POW", CHO, "DBM", "DBM W"},
    {"TRAC:STAT", BOOL, "0"}, {"TRAC:TIME", NUM, "0.0001"}, {"DET:FUNC", CHO, "AVERAGE", "AVERAGE NORMAL"},
    {"INIT:CONT", BOOL, "1"}, {"TRIG:SOUR", CHO, "IMM", "IMM INT EXT BUS HOLD"}, {"TRIG:SLOP", CHO, "POS", "POS NEG"},
    {"TRIG:LEV", NUM, "-20"}, {"TRIG:HYST", NUM, "0"}, {"TRIG:DEL", NUM, "0"}, {"TRIG:DEL:AUTO", BOOL, "1"},
    {"INP:TRIG:IMP", CHO, "HIGH", "HIGH LOW"}, {"OUTP:TRIG:STAT", BOOL, "0"}, {"OUTP:TRIG:SLOP", CHO, "POS", "POS NEG"},
    {"OUTP:REC:STAT", BOOL, "0"}, {"OUTP:REC:LIM:LOW", NUM, "-33"}, {"OUTP:REC:LIM:UPP", NUM, "20"},
    {"OUTP:REC:FILT", NUM, "32"}, {"UOP:ACT", CHO, "OFF", "BAS NSAV OFF RESET"}, {"UOP:INT", NUM, "1"},
    {"UOP:BAS:ROEN", BOOL, "0"},
};
#define NSET (int)(sizeof set / sizeof set[0])

/* queries answered from the sensor's fixed properties */
static const struct { const char *hdr, *text; } fixed[] = {
    {"*OPT", "001,UOP"}, {"SERV:VERS:SYST", FW}, {"SERV:VERS:PROC", "2.01_SIM"}, {"SERV:SENS:TYPE", MODEL},
    {"SERV:SENS:FREQ:MAX", "18000000000"}, {"SERV:SENS:FREQ:MIN", "50000000"}, {"SERV:SENS:POW:USAB:MAX", "20"},
    {"SERV:SENS:POW:USAB:MIN", "-60"}, {"SYST:PERS:MAN:DEF", MAKER},
};

typedef struct { unsigned char *d; int n, cap; pthread_t tag; } buf;   /* tag: the thread that asked */
typedef struct { char name[24]; int nf, ng; double f[NPTS], g[NPTS]; } table;
typedef struct {
    char serial[16], path[96];
    int present;                        /* listed by the last SetupDiGetClassDevs */
    pthread_mutex_t mu;
    char val[NSET][VLEN], reg[NREG][NSET][VLEN], regname[NREG][24];
    int regused[NREG];
    table tab[NTAB];
    int tsel;                           /* MEM:TABL:SEL */
    buf q[NQ]; int nq;                  /* replies not read yet */
    int err[NERR], nerr;
    char man[VLEN], mod[VLEN], sn[VLEN], fw[VLEN];      /* persona, as *IDN? reports it */
    double clock;                       /* sensor clock less host clock, s */
    time_t uop_start, uop_stop;         /* unattended log: start (0 = none), stop (0 = running) */
    unsigned seed;
    int blinks;
    int waiting;                        /* a reading waits for an external trigger, which never comes */
    pthread_t waiter;                   /* the thread that asked for it */
} sensor;

static sensor *sensors[MAXSENS];
static int nsensors;
static pthread_mutex_t reg_mu = PTHREAD_MUTEX_INITIALIZER;

/* ---- helpers ---- */
static void put(buf *b, const void *d, int n)
{
    if (b->n + n + 1 > b->cap) b->d = realloc(b->d, b->cap = 2 * (b->n + n + 1));
    memcpy(b->d + b->n, d, n);
    b->d[b->n += n] = 0;
}

static void say(buf *b, const char *fmt, ...)
{
    char t[256];
    va_list a;
    va_start(a, fmt);
    int n = vsnprintf(t, sizeof t, fmt, a);
    va_end(a);
    put(b, t, n < (int)sizeof t ? n : (int)sizeof t - 1);
}

static const char *errtext(int e)
{
    switch (e) {
    case -104: return "Data type error";
    case -109: return "Missing parameter";
    case -113: return "Undefined header";
    case -223: return "Too much data";
    case -224: return "Illegal parameter value";
    case -256: return "File name not found";
    case -350: return "Queue overflow";
    default: return "Query UNTERMINATED";          /* -420 */
    }
}

static void error(sensor *s, int e)
{
    if (s->nerr < NERR) s->err[s->nerr++] = e; else s->err[NERR - 1] = -350;
}

static void push(sensor *s, buf b)
{
    if (s->nq == NQ) { free(s->q[0].d); memmove(s->q, s->q + 1, --s->nq * sizeof(buf)); }
    s->q[s->nq++] = b;
}

/* the oldest reply to a query of the reading thread, else the oldest: the programs write a query and read its
   reply on one thread, while other threads talk to the same sensor */
static buf pop(sensor *s, pthread_t reader)
{
    buf b = {0};
    int i = 0;
    while (i < s->nq && !pthread_equal(s->q[i].tag, reader)) i++;
    if (i == s->nq) i = 0;
    if (s->nq) b = s->q[i], memmove(s->q + i, s->q + i + 1, (--s->nq - i) * sizeof(buf));
    return b;
}

static int setting(const char *h)
{
    for (int k = 0; k < NSET; k++) if (!strcmp(set[k].hdr, h)) return k;
    return -1;
}

static const char *val(sensor *s, const char *h) { return s->val[setting(h)]; }
static double num(sensor *s, const char *h) { return atof(val(s, h)); }

static void defaults(sensor *s)
{
    for (int k = 0; k < NSET; k++) strcpy(s->val[k], set[k].dflt);
}

static table *table_named(sensor *s, const char *name)
{
    for (int t = 0; t < NTAB; t++) if (!strcasecmp(s->tab[t].name, name)) return &s->tab[t];
    return NULL;
}

/* "SENSe:AVERage:COUNt?" -> "AVER:COUN?": each keyword in its short form (four letters, three when the fourth is
   a vowel), upper case, numeric suffix kept; the leading SENS: is optional */
static void normalise(const char *in, char *out, int size)
{
    int o = 0;
    in += *in == ':';
    while (*in && o < size - 8) {
        int n = 0;
        if (*in == '*') out[o++] = *in++;
        while (isalpha((unsigned char)in[n])) n++;
        int keep = n > 4 ? (strchr("AEIOUaeiou", in[3]) ? 3 : 4) : n;
        for (int i = 0; i < keep; i++) out[o++] = toupper((unsigned char)in[i]);
        for (in += n; isdigit((unsigned char)*in) && o < size - 8; ) out[o++] = *in++;
        if (*in == '?') out[o++] = *in++;
        if (*in != ':') break;
        out[o++] = *in++;
    }
    out[o] = 0;
    if (!strncmp(out, "SENS:", 5)) memmove(out, out + 5, strlen(out + 5) + 1);
}

/* splits arguments at commas outside double quotes, trims them and drops the quotes */
static int split(char *a, char **v, int max)
{
    int n = 0;
    while (n < max) {
        while (isspace((unsigned char)*a)) a++;
        if (!*a) break;
        char *end = a + strcspn(a, ","), *next = *end ? end + 1 : end, *close;
        if (*a == '"' && (close = strchr(a + 1, '"'))) {
            a++, end = close, next = close + 1 + strcspn(close + 1, ",");
            if (*next) next++;
        }
        while (end > a && isspace((unsigned char)end[-1])) end--;
        *end = 0;
        v[n++] = a;
        a = next;
    }
    return n;
}

/* stores a written value in its kind's form; returns 0 or the SCPI error */
static int store(sensor *s, int k, const char *a)
{
    char t[VLEN], *e;
    if (!a) return -109;
    if (!strcasecmp(a, "DEF")) a = set[k].dflt;
    if (set[k].kind == STR) snprintf(t, VLEN, "%s", a);
    else if (set[k].kind == CHO) {
        const char *c = set[k].choices;
        int n = strlen(a), found = 0;
        for (int m; *c && !found; c += m + (c[m] == ' ')) {
            m = strcspn(c, " ");
            if (n >= (m < 3 ? m : 3) && !strncasecmp(a, c, n < m ? n : m)) found = snprintf(t, VLEN, "%.*s", m, c);
        }
        if (!found) return -224;
    } else {
        if (set[k].kind == BOOL && !strcasecmp(a, "ON")) a = "1";
        if (set[k].kind == BOOL && !strcasecmp(a, "OFF")) a = "0";
        double d = strtod(a, &e);
        if (e == a || *e) return -104;
        if (set[k].kind == NUM) snprintf(t, VLEN, "%.10g", d);
        else snprintf(t, VLEN, "%ld", set[k].kind == BOOL ? (long)(d != 0) : lround(d));
    }
    strcpy(s->val[k], t);
    return 0;
}

/* ---- measurement ---- */
static double noise(unsigned *seed)
{
    double n = 0;
    for (int i = 0; i < 4; i++) n += rand_r(seed) / (double)RAND_MAX;
    return n - 2;
}

/* the selected FDO table's offset at the current frequency, percent: linear between points, 100 without points */
static double fdo(sensor *s)
{
    table *t = table_named(s, val(s, "CORR:CSET2:SEL"));
    double f = num(s, "FREQ");
    int n = t ? (t->nf < t->ng ? t->nf : t->ng) : 0;
    if (!n) return 100;
    if (f <= t->f[0]) return t->g[0];
    for (int i = 1; i < n; i++)
        if (f <= t->f[i]) return t->g[i - 1] + (t->g[i] - t->g[i - 1]) * (f - t->f[i - 1]) / (t->f[i] - t->f[i - 1]);
    return t->g[n - 1];
}

/* the signal as the sensor reports it, dBm: level plus noise (less when averaged), then the corrections it holds */
static double power(sensor *s, unsigned *seed)
{
    double avg = atoi(val(s, "AVER:STAT")) && num(s, "AVER:COUN") > 1 ? num(s, "AVER:COUN") : 1;
    double p = LEVEL + 0.1 * noise(seed) / sqrt(avg);
    if (atoi(val(s, "CORR:GAIN2:STAT"))) p += num(s, "CORR:GAIN2");
    if (atoi(val(s, "CORR:DCYC:STAT")) && num(s, "CORR:DCYC") > 0) p += 10 * log10(100 / num(s, "CORR:DCYC"));
    if (atoi(val(s, "CORR:CSET2:STAT")) && fdo(s) > 0) p += 10 * log10(fdo(s) / 100);
    return p;
}

static void reading(sensor *s, buf *out)
{
    double p = power(s, &s->seed);
    if (!strcmp(val(s, "UNIT:POW"), "W")) say(out, "%.6E", pow(10, (p - 30) / 10));
    else say(out, "%.4f", p);
}

/* TRAC:DATA? LRES|MRES|XRES: IEEE-488.2 definite block of float32 dBm values */
static void trace(sensor *s, buf *out, const char *res)
{
    int n = !res ? 0 : !strcasecmp(res, "LRES") ? 230 : !strcasecmp(res, "MRES") ? 1000
            : !strcasecmp(res, "XRES") ? 4000 : 0;
    char len[16];
    if (!n) { error(s, res ? -224 : -109); return; }
    say(out, "#%d%s", snprintf(len, sizeof len, "%d", 4 * n), len);
    for (int i = 0; i < n; i++) { float y = power(s, &s->seed); put(out, &y, 4); }
}

static struct tm sensor_time(sensor *s, double at)
{
    time_t t = (time_t)(at + s->clock);
    struct tm m;
    localtime_r(&t, &m);
    return m;
}

/* ---- unattended operation: a reading every UOP:INT seconds while UOP:ACT is BAS or NSAV ---- */
static void uop_act(sensor *s, char *v)
{
    time_t now = time(NULL);
    if (!strcmp(v, "RESET")) s->uop_start = s->uop_stop = 0, strcpy(v, "OFF");
    else if (!strcmp(v, "OFF")) { if (s->uop_start && !s->uop_stop) s->uop_stop = now; }
    else if (!s->uop_start || s->uop_stop) s->uop_start = now, s->uop_stop = 0;
}

static double uop_int(sensor *s) { return num(s, "UOP:INT") > 0 ? num(s, "UOP:INT") : 1; }

static long uop_records(sensor *s)
{
    if (!s->uop_start) return 0;
    long n = (long)(difftime(s->uop_stop ? s->uop_stop : time(NULL), s->uop_start) / uop_int(s)) + 1;
    return n < 1000000 ? n : 1000000;
}

/* record i: index,MM/DD/YYYY,HH:MM:SS.sss,value,flags (i = 0: no record) */
static void uop_record(sensor *s, buf *out, long i)
{
    double t = i ? s->uop_start + (i - 1) * uop_int(s) : 0;
    struct tm m = sensor_time(s, t);
    unsigned seed = (unsigned)i * 2654435761u;
    say(out, "%ld,%02d/%02d/%04d,%02d:%02d:%06.3f,%.3f,0", i, m.tm_mon + 1, m.tm_mday, m.tm_year + 1900, m.tm_hour,
        m.tm_min, m.tm_sec + (t - floor(t)), i ? power(s, &seed) : 0.0);
}

/* ---- SCPI ---- */
static int query(sensor *s, const char *h, char **v, int nv, buf *out)
{
    table *t = &s->tab[s->tsel];
    for (size_t i = 0; i < sizeof fixed / sizeof fixed[0]; i++)
        if (!strcmp(h, fixed[i].hdr)) return say(out, "%s", fixed[i].text), 1;
    if (!strcmp(h, "*IDN")) say(out, "%s,%s,%s,%s", s->man, s->mod, s->sn, s->fw);
    else if ((!strcmp(h, "FETC") || !strcmp(h, "READ")) && !strcmp(val(s, "TRIG:SOUR"), "EXT"))
        s->waiting = 1, s->waiter = out->tag;
    else if (!strcmp(h, "FETC") || !strcmp(h, "READ")) reading(s, out);
    else if (!strcmp(h, "TRAC:DATA")) trace(s, out, nv ? v[0] : NULL);
    else if (!strcmp(h, "SYST:ERR") && !s->nerr) say(out, "+0,\"No error\"");
    else if (!strcmp(h, "SYST:ERR")) {
        say(out, "%d,\"%s\"", s->err[0], errtext(s->err[0]));
        memmove(s->err, s->err + 1, --s->nerr * sizeof *s->err);
    } else if (!strcmp(h, "SERV:SENS:SNUM")) say(out, "%s", s->serial);
    else if (!strcmp(h, "SYST:DATE") || !strcmp(h, "SYST:TIME")) {
        struct tm m = sensor_time(s, time(NULL));
        if (h[5] == 'D') say(out, "%d,%d,%d", m.tm_year + 1900, m.tm_mon + 1, m.tm_mday);
        else say(out, "%d,%d,%d", m.tm_hour, m.tm_min, m.tm_sec);
    } else if (!strcmp(h, "MEM:CAT:STAT")) {
        int used = 0;
        for (int r = 0; r < NREG; r++) used += s->regused[r] * REGSIZE;
        say(out, "%d,%d", used, NREG * REGSIZE - used);
        for (int r = 0; r < NREG; r++) say(out, ",\"%s,STAT,%d\"", s->regname[r], s->regused[r] * REGSIZE);
    } else if (!strcmp(h, "MEM:CAT:TABL")) {
        int used = 0;
        for (int i = 0; i < NTAB; i++) used += 6 * (s->tab[i].nf > s->tab[i].ng ? s->tab[i].nf : s->tab[i].ng);
        say(out, "%d,%d", used, NTAB * NPTS * 6 - used);
        for (int i = 0; i < NTAB; i++)
            say(out, ",\"%s,TABL,%d\"", s->tab[i].name, 6 * (s->tab[i].nf > s->tab[i].ng ? s->tab[i].nf : s->tab[i].ng));
    } else if (!strcmp(h, "MEM:TABL:SEL")) say(out, "%s", t->name);
    else if (!strcmp(h, "MEM:TABL:FREQ:POIN")) say(out, "%d", t->nf);
    else if (!strcmp(h, "MEM:TABL:GAIN:POIN")) say(out, "%d", t->ng);
    else if (!strcmp(h, "MEM:TABL:FREQ") || !strcmp(h, "MEM:TABL:GAIN")) {
        int n = h[9] == 'F' ? t->nf : t->ng;
        for (int i = 0; i < n; i++) say(out, i ? ",%e" : "%e", h[9] == 'F' ? t->f[i] : t->g[i]);
        if (!n) say(out, "NAN");
    } else if (!strcmp(h, "CORR:GAIN4")) say(out, "%.4f", fdo(s));
    else if (!strcmp(h, "UOP:RBAC") && nv < 2) {
        long n = uop_records(s);
        say(out, "%ld,%s\n", n, val(s, "UOP:ACT"));
        uop_record(s, out, n ? 1 : 0);
        put(out, "\n", 1);
        uop_record(s, out, n);
    } else if (!strcmp(h, "UOP:RBAC")) {
        long n = uop_records(s), from = atol(v[0]) > 0 ? atol(v[0]) : 1, to = from + atol(v[1]) - 1;
        if (to > n) to = n;
        if (from > to) uop_record(s, out, 0);
        for (long i = from; i <= to; i++) { if (i > from) put(out, "\n", 1); uop_record(s, out, i); }
    } else if (!strcmp(h, "SYST:PERS:MAN")) say(out, "%s", s->man);
    else if (!strcmp(h, "SYST:PERS:MOD")) say(out, "%s,%s,%s", s->mod, s->sn, s->fw);
    else if (!strcmp(h, "SYST:PERS:MOD:DEF")) say(out, "%s,%s,%s", MODEL, s->serial, FW);
    else return 0;
    return 1;
}

static int command(sensor *s, const char *h, char **v, int nv)
{
    table *t = &s->tab[s->tsel];
    int r = nv ? atoi(v[nv - 1]) : -1;
    if (!strcmp(h, "DCL") || !strcmp(h, "ABOR") || !strcmp(h, "DIAG:BOOT:COLD")) {
        while (s->nq) free(s->q[--s->nq].d);
        s->waiting = 0;
        if (h[0] == 'D' && h[1] == 'I') s->nerr = 0;   /* a cold boot also empties the error queue */
    } else if (!strcmp(h, "*CLS")) s->nerr = 0;
    else if (!strcmp(h, "*RST") || !strcmp(h, "SYST:PRES")) defaults(s);
    else if (!strcmp(h, "*SAV") || !strcmp(h, "*RCL") || !strcmp(h, "MEM:STAT:DEF")) {
        if (nv < (h[1] == 'E' ? 2 : 1)) return -109;
        if (r < 0 || r >= NREG) return -224;
        if (h[1] == 'S') memcpy(s->reg[r], s->val, sizeof s->val), s->regused[r] = 1;
        else if (h[1] == 'R' && s->regused[r]) memcpy(s->val, s->reg[r], sizeof s->val);
        else if (h[1] == 'E') snprintf(s->regname[r], sizeof s->regname[r], "%s", v[0]);
    } else if (!strcmp(h, "MEM:TABL:SEL")) {
        if (!nv) return -109;
        if (!table_named(s, v[0])) return -256;
        s->tsel = table_named(s, v[0]) - s->tab;
    } else if (!strcmp(h, "MEM:TABL:FREQ") || !strcmp(h, "MEM:TABL:GAIN")) {
        double d[NPTS];
        char *e;
        if (nv > NPTS) return -223;
        for (int i = 0; i < nv; i++) if ((d[i] = strtod(v[i], &e)), e == v[i] || *e) return -104;
        memcpy(h[9] == 'F' ? t->f : t->g, d, nv * sizeof *d);
        *(h[9] == 'F' ? &t->nf : &t->ng) = nv;
    } else if (!strcmp(h, "MEM:CLE:TABL")) t->nf = t->ng = 0;
    else if (!strcmp(h, "MEM:TABL:MOVE")) {
        if (nv < 2) return -109;
        if (!table_named(s, v[0])) return -256;
        snprintf(table_named(s, v[0])->name, sizeof t->name, "%s", v[1]);
    } else if (!strcmp(h, "SYST:DATE") || !strcmp(h, "SYST:TIME")) {
        if (nv < 3) return -109;
        struct tm m = sensor_time(s, time(NULL));
        if (h[5] == 'D') m.tm_year = atoi(v[0]) - 1900, m.tm_mon = atoi(v[1]) - 1, m.tm_mday = atoi(v[2]);
        else m.tm_hour = atoi(v[0]), m.tm_min = atoi(v[1]), m.tm_sec = atoi(v[2]);
        m.tm_isdst = -1;
        s->clock = difftime(mktime(&m), time(NULL));
    } else if (!strcmp(h, "SYST:PERS:MAN")) {
        if (!nv) return -109;
        snprintf(s->man, VLEN, "%s", v[0]);
    } else if (!strcmp(h, "SYST:PERS:MOD")) {
        if (nv < 3) return -109;
        snprintf(s->mod, VLEN, "%s", v[0]), snprintf(s->sn, VLEN, "%s", v[1]), snprintf(s->fw, VLEN, "%s", v[2]);
    } else if (!strcmp(h, "SYST:PERS:MAN:DEF")) strcpy(s->man, MAKER);
    else if (!strcmp(h, "SYST:PERS:MOD:DEF")) strcpy(s->mod, MODEL), strcpy(s->sn, s->serial), strcpy(s->fw, FW);
    else if (!strcmp(h, "SYST:BLIN")) s->blinks++;
    else if (strcmp(h, "INIT")) return -113;          /* INIT: a reading is always ready */
    return 0;
}

/* one command, "HEADER[?] [arg[,arg...]]"; a reply is appended to out */
static void exec1(sensor *s, char *cmd, buf *out)
{
    char h[64], *v[NPTS + 4], *q;
    while (isspace((unsigned char)*cmd)) cmd++;
    if (!*cmd) return;
    char *a = cmd + strcspn(cmd, " \t");
    if (*a) *a++ = 0;
    normalise(cmd, h, sizeof h);
    int nv = split(a, v, NPTS + 4), e = 0, k;
    if ((q = strchr(h, '?'))) *q = 0;
    if (!strcmp(h, "CORR:CSET2")) strcpy(h, "CORR:CSET2:SEL");
    if ((k = setting(h)) >= 0 && q) say(out, "%s", s->val[k]);
    else if (k >= 0) {
        e = !nv ? -109 : !strcmp(h, "CORR:CSET2:SEL") && !table_named(s, v[0]) ? -256 : store(s, k, v[0]);
        if (!e && !strcmp(h, "UOP:ACT")) uop_act(s, s->val[k]);
        if (!e && !strcmp(h, "TRIG:SOUR") && s->waiting && strcmp(s->val[k], "EXT")) {   /* triggered now */
            buf b = {0, 0, 0, s->waiter};
            reading(s, &b), push(s, b), s->waiting = 0;
        }
    } else e = q ? (query(s, h, v, nv, out) ? 0 : -113) : command(s, h, v, nv);
    if (e) error(s, e);
}

/* a message: commands separated by ';' outside quotes; their replies, joined by ';', become one reply */
static void execute(sensor *s, char *msg, pthread_t asker)
{
    buf out = {0, 0, 0, asker};
    for (char *c = msg, *e; c; c = e) {
        int quoted = 0, sep = out.n > 0;
        for (e = c; *e && (quoted || *e != ';'); e++) quoted ^= *e == '"';
        if (*e) *e++ = 0; else e = NULL;
        if (sep) put(&out, ";", 1);
        int mark = out.n;
        exec1(s, c, &out);
        if (sep && out.n == mark) out.n--;             /* no reply: no separator */
    }
    if (out.n) push(s, out); else free(out.d);
}

/* ---- reports ---- */
/* one input report: status (4 = error queue not empty), '+' when more follows else '*', digit count, length, data */
static void frame(sensor *s, unsigned char *r, const unsigned char *d, int len, int more)
{
    memset(r, 0, REPORT);
    r[1] = s->nerr ? 4 : 0;
    r[2] = more ? '+' : '*';
    int k = sprintf((char *)r + 4, "%d", len);
    r[3] = '0' + k;
    if (len) memcpy(r + 4 + k, d, len);
}

static int readn(int fd, unsigned char *b, int n)
{
    int got = 0;
    while (got < n) {
        ssize_t r = read(fd, b + got, n - got);
        if (r < 0 && errno == EINTR) continue;
        if (r <= 0) break;
        got += r;
    }
    return got;
}

typedef struct { sensor *s; int fd; pthread_t owner; } conn;   /* owner: the thread that opened the handle */

/* serves one handle: data reports ('%' first or only, '+' middle, '*' last; text up to LF) get an
   acknowledgement, read requests (length 0; '%' first, '*' next) get the next chunk of the reply */
static void *serve(void *arg)
{
    conn *c = arg;
    sensor *s = c->s;
    unsigned char in[REPORT], rep[REPORT];
    buf msg = {0}, cur = {0};
    int off = 0;
    while (readn(c->fd, in, REPORT) == REPORT) {
        pthread_mutex_lock(&s->mu);
        int n = in[3] >= '0' && in[3] <= '9' ? in[3] - '0' : 0;
        if (n == 1 && in[4] == '0') {
            if (in[2] == '%') {
                int waited = 0;
                for (; s->waiting && pthread_equal(s->waiter, c->owner); waited = 1) {   /* until DCL, ABORT or a trigger */
                    pthread_mutex_unlock(&s->mu);
                    usleep(10000);
                    pthread_mutex_lock(&s->mu);
                }
                free(cur.d), cur = pop(s, c->owner), off = 0;
                if (!cur.n && !waited) error(s, -420);
            }
            int len = cur.n - off < CHUNK ? cur.n - off : CHUNK;
            frame(s, rep, cur.d + off, len, off + len < cur.n);
            off += len;
        } else {
            int at = in[2] == '%' ? 4 + n : 7, max = REPORT - at < 120 ? REPORT - at : 120;
            unsigned char *lf = memchr(in + at, '\n', max);
            if (in[2] == '%') msg.n = 0;
            put(&msg, in + at, lf ? lf - (in + at) : max);
            if (lf) execute(s, (char *)msg.d, c->owner), msg.n = 0;
            frame(s, rep, NULL, 0, 0);
        }
        pthread_mutex_unlock(&s->mu);
        if (write(c->fd, rep, REPORT) != REPORT) break;
    }
    close(c->fd);
    free(msg.d), free(cur.d), free(c);
    return NULL;
}

/* ---- Windows entry points ---- */
typedef struct { uint32_t d1; uint16_t d2, d3; uint8_t d4[8]; } GUID;
typedef struct { uint32_t cbSize; GUID cls; uint32_t flags; uintptr_t reserved; } SP_DEVICE_INTERFACE_DATA;
typedef struct { uint32_t size; uint16_t vid, pid, ver; } HIDD_ATTRIBUTES;
typedef struct {
    uint16_t usage, page, in_len, out_len, feature_len, reserved[17], links, in_buttons, in_values, in_indices,
        out_buttons, out_values, out_indices, feature_buttons, feature_values, feature_indices;
} HIDP_CAPS;
typedef struct { int n; sensor *s[MAXSENS]; } devset;

static struct { intptr_t h; sensor *s; } handles[256];   /* CreateFile results, for the HidD_ calls */
static int nexth;

static sensor *sensor_of(intptr_t h)
{
    sensor *s = NULL;
    pthread_mutex_lock(&reg_mu);
    for (int i = 0; i < 256; i++) if (handles[i].h == h && handles[i].s) s = handles[i].s;
    pthread_mutex_unlock(&reg_mu);
    errno = s ? 0 : 6;                                   /* ERROR_INVALID_HANDLE */
    return s;
}

static sensor *sensor_for(const char *serial)            /* under reg_mu */
{
    for (int i = 0; i < nsensors; i++) if (!strcmp(sensors[i]->serial, serial)) return sensors[i];
    if (nsensors == MAXSENS) return NULL;
    sensor *s = calloc(1, sizeof *s);
    snprintf(s->serial, sizeof s->serial, "%s", serial);
    snprintf(s->path, sizeof s->path, "\\\\?\\hid#vid_%04x&pid_%04x#%s#{4d1e55b2-f16f-11cf-88cb-001111000030}",
             VID, PID, s->serial);
    pthread_mutex_init(&s->mu, NULL);
    defaults(s);
    for (int r = 0; r < NREG; r++) snprintf(s->regname[r], sizeof s->regname[r], "State%d", r);
    for (int t = 0; t < NTAB; t++) snprintf(s->tab[t].name, sizeof s->tab[t].name, "CUSTOM_%c", 'A' + t);
    strcpy(s->man, MAKER), strcpy(s->mod, MODEL), strcpy(s->sn, s->serial), strcpy(s->fw, FW);
    s->seed = nsensors + 1;
    return sensors[nsensors++] = s;
}

void HidD_GetHidGuid(GUID *g)
{
    static const GUID hid = {0x4D1E55B2, 0xF16F, 0x11CF, {0x88, 0xCB, 0x00, 0x11, 0x11, 0x00, 0x00, 0x30}};
    *g = hid;
    errno = 0;
}

/* the sensor setting: the first line of the file HIDSENSOR_FILE names, else HIDSENSOR_SERIALS; empty: SIM001 */
static void serial_list(char *list, int size)
{
    const char *file = getenv("HIDSENSOR_FILE"), *env = getenv("HIDSENSOR_SERIALS");
    FILE *f = file && *file ? fopen(file, "r") : NULL;
    if (f) {
        if (!fgets(list, size, f)) *list = 0;
        fclose(f);
    } else snprintf(list, size, "%s", (file && *file) || !env ? "" : env);
    list[strcspn(list, "\r\n")] = 0;
    if (!*list) snprintf(list, size, "%s", DEFAULT_SERIAL);
}

static MonoObject *call(MonoClass *k, const char *sig, void *self, void **args, MonoObject **exc);

/* WM_DEVICECHANGE (0x219) with DBT_DEVNODES_CHANGED (7), posted with XplatUI.PostMessage to every top-level window
   (a Hwnd without parent) in System.Windows.Forms' table of windows: it lands in the queue of the window's thread.
   It runs on a thread of its own that Mono attaches and lets go before it ends: a thread that stays attached, or
   a Mono thread waiting in native code, holds up the program's exit. */
static void *announce(void *arg)
{
    MonoDomain *dom = mono_get_root_domain();
    MonoThread *me = mono_thread_attach(dom);
    MonoImage *swf = mono_image_loaded("System.Windows.Forms");
    if (!swf) return mono_thread_detach(me), NULL;
    MonoClass *hc = mono_class_from_name(swf, "System.Windows.Forms", "Hwnd");
    MonoClass *xp = mono_class_from_name(swf, "System.Windows.Forms", "XplatUI");
    MonoClass *ht = mono_class_from_name(mono_get_corlib(), "System.Collections", "Hashtable");
    MonoClass *al = mono_class_from_name(mono_get_corlib(), "System.Collections", "ArrayList");
    MonoObject *windows, *exc = NULL, *list = mono_object_new(dom, al);
    mono_field_static_get_value(mono_class_vtable(dom, hc), mono_class_get_field_from_name(hc, "windows"), &windows);
    mono_monitor_enter(windows);
    void *values[] = {call(ht, ":get_Values()", windows, NULL, &exc)};
    call(al, ":.ctor(System.Collections.ICollection)", list, values, &exc);
    mono_monitor_exit(windows);
    MonoArray *all = (MonoArray *)call(al, ":ToArray()", list, NULL, &exc);
    for (uintptr_t i = 0; all && i < mono_array_length(all); i++) {
        MonoObject *w = mono_array_get(all, MonoObject *, i), *parent;
        intptr_t h, wparam = 7, lparam = 0;
        int32_t msg = 0x219, dup = 0;
        for (uintptr_t j = 0; j < i; j++) dup |= mono_array_get(all, MonoObject *, j) == w;  /* whole, client window */
        mono_field_get_value(w, mono_class_get_field_from_name(hc, "parent"), &parent);
        mono_field_get_value(w, mono_class_get_field_from_name(hc, "handle"), &h);
        void *args[] = {&h, &msg, &wparam, &lparam};
        if (!dup && !parent) call(xp, ":PostMessage(intptr,System.Windows.Forms.Msg,intptr,intptr)", NULL, args, &exc);
    }
    mono_thread_detach(me);
    return NULL;
}

static void spawn(void *(*run)(void *))
{
    pthread_t t;
    pthread_create(&t, NULL, run, NULL);
    pthread_detach(t);
}

/* the file's list with its modification time, so that a write is a change even when a list comes back within one
   poll; empty while HIDSENSOR_FILE is unset (a change of HIDSENSOR_SERIALS is not announced) */
static void stamp(char *out, int size)
{
    struct stat st = {0};
    const char *file = getenv("HIDSENSOR_FILE");
    *out = 0;
    if (!file) return;
    serial_list(out, size);
    stat(file, &st);
    snprintf(out + strlen(out), size - strlen(out), "@%ld.%09ld", (long)st.st_mtim.tv_sec, st.st_mtim.tv_nsec);
}

static char seen[1100];                                  /* stamped at the first enumeration, before the watch starts */

static void *watch(void *arg)
{
    char now[1100];
    for (;; usleep(250000)) {
        stamp(now, sizeof now);
        if (*now && strcmp(now, seen)) strcpy(seen, now), spawn(announce);
    }
    return NULL;
}

static void start_watch(void)
{
    stamp(seen, sizeof seen);
    spawn(watch);
}

intptr_t SetupDiGetClassDevs(const GUID *g, intptr_t enumerator, intptr_t parent, int32_t flags)
{
    static pthread_once_t watching = PTHREAD_ONCE_INIT;
    char list[1024], *save;
    devset *d = calloc(1, sizeof *d);
    if (getenv("HIDSENSOR_FILE")) pthread_once(&watching, start_watch);
    serial_list(list, sizeof list);
    pthread_mutex_lock(&reg_mu);
    for (int i = 0; i < nsensors; i++) sensors[i]->present = 0;
    for (char *p = strtok_r(list, ", ", &save); p; p = strtok_r(NULL, ", ", &save)) {
        sensor *s = sensor_for(p);
        if (s && !s->present) s->present = 1, d->s[d->n++] = s;
    }
    pthread_mutex_unlock(&reg_mu);
    errno = 0;
    return (intptr_t)d;
}

int SetupDiEnumDeviceInterfaces(intptr_t set, void *info, const GUID *g, int32_t index, SP_DEVICE_INTERFACE_DATA *data)
{
    devset *d = (devset *)set;
    if (index < 0 || index >= d->n) { errno = 259; return 0; }   /* ERROR_NO_MORE_ITEMS */
    data->cls = *g, data->flags = 1, data->reserved = (uintptr_t)d->s[index];
    errno = 0;
    return 1;
}

/* detail = { DWORD cbSize; char DevicePath[] }: the path goes at offset 4, UTF-8 */
int SetupDiGetDeviceInterfaceDetail(intptr_t set, SP_DEVICE_INTERFACE_DATA *data, unsigned char *detail, int32_t size,
                                    int32_t *required, void *info)
{
    const char *path = ((sensor *)data->reserved)->path;
    int need = 4 + strlen(path) + 1;
    if (required) *required = need;
    if (!detail || size < need) { errno = 122; return 0; }      /* ERROR_INSUFFICIENT_BUFFER */
    memcpy(detail + 4, path, need - 4);
    errno = 0;
    return 1;
}

int SetupDiDestroyDeviceInfoList(intptr_t set)
{
    free((devset *)set);
    errno = 0;
    return 1;
}

static MonoObject *call(MonoClass *k, const char *sig, void *self, void **args, MonoObject **exc)
{
    MonoMethodDesc *d = mono_method_desc_new(sig, 1);
    MonoMethod *m = mono_method_desc_search_in_class(d, k);
    mono_method_desc_free(d);
    return mono_runtime_invoke(m, self, args, exc);
}

/* exported by libmonosgen-2.0, not declared by Debian's public headers */
void *mono_threads_enter_gc_unsafe_region(void **stackdata);
void mono_threads_exit_gc_unsafe_region(void *cookie, void **stackdata);

/* opens the file through Mono's own FileStream and hands its handle over; -1 on failure. Called inside a P/Invoke, where
   the thread is GC-safe: the embedding calls run in a GC-unsafe region */
static intptr_t mono_open(const char *path)
{
    void *stackdata, *cookie = mono_threads_enter_gc_unsafe_region(&stackdata);
    MonoDomain *dom = mono_domain_get();
    MonoClass *fs = mono_class_from_name(mono_get_corlib(), "System.IO", "FileStream");
    MonoClass *sh = mono_class_from_name(mono_get_corlib(), "System.Runtime.InteropServices", "SafeHandle");
    int32_t mode = 3, rw = 3, shared = 3;      /* FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite */
    void *args[] = {mono_string_new(dom, path), &mode, &rw, &shared};
    MonoObject *exc = NULL, *stream = mono_object_new(dom, fs);
    call(fs, ":.ctor(string,System.IO.FileMode,System.IO.FileAccess,System.IO.FileShare)", stream, args, &exc);
    if (exc) return mono_threads_exit_gc_unsafe_region(cookie, &stackdata), -1;
    MonoObject *sfh = call(fs, ":get_SafeFileHandle()", stream, NULL, &exc);
    intptr_t h = *(intptr_t *)mono_object_unbox(call(sh, ":DangerousGetHandle()", sfh, NULL, &exc));
    call(sh, ":SetHandleAsInvalid()", sfh, NULL, &exc);   /* this FileStream never closes it */
    mono_threads_exit_gc_unsafe_region(cookie, &stackdata);
    return h;
}

/* a session leader without a terminal takes the first terminal it opens as its controlling one, and gets SIGHUP when
   that pseudo-terminal closes: such a process gets one that stays open */
static void keep_terminal(void)
{
    char name[64];
    int m = getsid(0) == getpid() ? posix_openpt(O_RDWR | O_NOCTTY) : -1;
    if (m >= 0 && !grantpt(m) && !unlockpt(m) && !ptsname_r(m, name, sizeof name))
        ioctl(open(name, O_RDWR | O_NOCTTY), TIOCSCTTY, 0);
}

intptr_t CreateFile(const char *path, uint32_t access, uint32_t share, void *security, uint32_t disposition,
                    uint32_t flags, int32_t template_file)
{
    sensor *s = NULL;
    char name[64];
    struct termios tio;
    int m, sl = -1;
    intptr_t h = -1;
    static pthread_once_t once = PTHREAD_ONCE_INIT;
    pthread_once(&once, keep_terminal);
    pthread_mutex_lock(&reg_mu);
    for (int i = 0; i < nsensors; i++) if (sensors[i]->present && !strcasecmp(sensors[i]->path, path)) s = sensors[i];
    pthread_mutex_unlock(&reg_mu);
    if (!s) { errno = 2; return -1; }                      /* ERROR_FILE_NOT_FOUND */
    /* a raw pseudo-terminal: the program gets the slave, the sensor thread the master */
    if ((m = posix_openpt(O_RDWR | O_NOCTTY)) >= 0 && !grantpt(m) && !unlockpt(m) && !ptsname_r(m, name, sizeof name)
        && (sl = open(name, O_RDWR | O_NOCTTY)) >= 0 && !tcgetattr(sl, &tio)) {
        cfmakeraw(&tio);
        if (!tcsetattr(sl, TCSANOW, &tio)) h = mono_open(name);
    }
    if (sl >= 0) close(sl);
    if (h == -1) {
        if (m >= 0) close(m);
        errno = 31;                                       /* ERROR_GEN_FAILURE */
        return -1;
    }
    pthread_mutex_lock(&reg_mu);
    int i = 0;
    while (i < 256 && handles[i].h != h) i++;
    if (i == 256) i = nexth++ % 256;
    handles[i].h = h, handles[i].s = s;
    pthread_mutex_unlock(&reg_mu);
    conn *c = malloc(sizeof *c);
    pthread_t t;
    pthread_attr_t attr;
    c->s = s, c->fd = m, c->owner = pthread_self();
    pthread_attr_init(&attr);
    pthread_attr_setdetachstate(&attr, PTHREAD_CREATE_DETACHED);
    pthread_create(&t, &attr, serve, c);
    pthread_attr_destroy(&attr);
    errno = 0;
    return h;
}

int HidD_GetAttributes(intptr_t h, HIDD_ATTRIBUTES *a)
{
    if (!sensor_of(h)) return 0;
    a->vid = VID, a->pid = PID, a->ver = 0x0100;
    return 1;
}

/* the serial as UTF-16LE with its terminator */
int HidD_GetSerialNumberString(intptr_t h, unsigned char *b, int32_t len)
{
    sensor *s = sensor_of(h);
    int n = s ? strlen(s->serial) : 0;
    if (!s) return 0;
    if (len < 2 * (n + 1)) { errno = 122; return 0; }
    for (int i = 0; i <= n; i++) b[2 * i] = s->serial[i], b[2 * i + 1] = 0;
    return 1;
}

int HidD_GetPreparsedData(intptr_t h, intptr_t *pp)
{
    *pp = sensor_of(h) ? (intptr_t)calloc(1, sizeof(HIDP_CAPS)) : 0;
    return *pp != 0;
}

int HidD_FreePreparsedData(intptr_t p)
{
    free((void *)p);
    errno = 0;
    return 1;
}

/* 128-byte input and output reports plus the report ID byte, a vendor-defined collection */
int32_t HidP_GetCaps(intptr_t p, HIDP_CAPS *c)
{
    errno = 0;
    if (!p) return (int32_t)0xC0110001;                  /* HIDP_STATUS_INVALID_PREPARSED_DATA */
    memset(c, 0, sizeof *c);
    c->usage = 1, c->page = 0xFF00, c->in_len = c->out_len = REPORT, c->links = 1;
    return 0x00110000;                                   /* HIDP_STATUS_SUCCESS */
}

/* no value capabilities (HidP_GetCaps reports none) */
int32_t HidP_GetValueCaps(int32_t type, void *caps, int32_t *len, intptr_t p)
{
    *len = 0;
    errno = 0;
    return p ? 0x00110000 : (int32_t)0xC0110001;
}

int UnregisterDeviceNotification(intptr_t h)
{
    errno = h ? 0 : 6;
    return h != 0;
}

/* VB Declare Unicode: the ByVal String buffer arrives (and returns) as UTF-8 */
int32_t FormatMessageW(int32_t flags, int64_t *source, int32_t id, int32_t lang, char *out, int32_t size, int32_t args)
{
    static const struct { int id; const char *text; } msgs[] = {
        {0, "The operation completed successfully."}, {2, "The system cannot find the file specified."},
        {6, "The handle is invalid."}, {31, "A device attached to the system is not functioning."},
        {122, "The data area passed to a system call is too small."}, {259, "No more data is available."},
    };
    for (size_t i = 0; i < sizeof msgs / sizeof msgs[0]; i++)
        if (msgs[i].id == id && size > 0) {
            int n = snprintf(out, size, "%s\r\n", msgs[i].text);
            errno = 0;
            return n < size ? n : size - 1;
        }
    errno = 317;                                         /* ERROR_MR_MID_NOT_FOUND */
    return 0;
}
