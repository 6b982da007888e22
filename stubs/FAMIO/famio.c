/*
 * Stand-in for the board's native library FAMIO.dll: a simulated digital I/O board, built as
 * libFAMIO.so, which Mono loads for DllImport("FAMIO.dll") and Declare ... Lib "FAMIO.dll".
 * It is not the board's library; it holds only the calls the demo programs make.
 *
 * Boards are numbered as the forms number them; each has one port group (0) of 16 input and 16
 * output bits. The input word is read from the file named by FAMIO_INPUTS (one number, decimal or
 * 0x hex) at open and about every 20 ms while the board is open; no variable or no file means 0.
 * Every change of the input or output word is a port event: it wakes iolb_board_waitportevent and
 * is handed to a registered callback from this library's own thread. With FAMIO_TRACE set, each
 * call prints its name, arguments and result on stderr.
 */
#include <errno.h>
#include <pthread.h>
#include <stddef.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

enum {
    SUCCESS = 0, WRONGBOARD = -3, BOARDNOTOPEN = -4, WRONGPARAM_DELAYOFF = -5, BOARDOPEN_REDEFINE = -6,
    PULSERINVALID = -14, WAITTIMEOUT = -15, WRONGBITNUM = -16
};
enum { BITS = 16, QUEUE = 256, TICK_MS = 5, POLL_MS = 20, VERSION = 1, CARDTYPE = 1 };

typedef void (*callback_t)(void *p, unsigned short board, unsigned short group, unsigned in, unsigned out,
                           unsigned in_last, unsigned out_last, unsigned char frame);

struct event { unsigned in, out, in_last, out_last; unsigned char frame; };

struct pulser { int left, phase, active; long high, low, next; };

struct board {
    unsigned short no;
    int open, refs, pending;
    unsigned in, out, in_last, out_last;
    unsigned char frame;
    unsigned short filter[BITS];
    callback_t cb;
    void *p;
    struct event queue[QUEUE];
    int qhead, qlen;
    const char *inputs;
    long next_poll, delay_all, delay_bit[BITS], off_at[BITS];
    struct pulser pulser[BITS];
    pthread_cond_t changed;
};

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static struct board *boards[65536];

static int tracing(void)
{
    static int on = -1;
    if (on < 0) on = getenv("FAMIO_TRACE") != NULL;
    return on;
}

#define RETURN(ret, fmt, ...) do { \
        long r_ = (ret); \
        if (tracing()) fprintf(stderr, "%s(" fmt ") = %ld\n", __func__, __VA_ARGS__, r_); \
        return r_; \
    } while (0)

static long now_ms(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec * 1000L + t.tv_nsec / 1000000L;
}

/* Reads the input word from the FAMIO_INPUTS file; keeps the old word while the file is being written. */
static unsigned read_inputs(const struct board *b)
{
    char text[64] = "";
    FILE *f = b->inputs ? fopen(b->inputs, "r") : NULL;
    if (!f) return 0;
    size_t n = fread(text, 1, sizeof text - 1, f);
    fclose(f);
    text[n] = 0;
    char *s = text + strspn(text, " \t\r\n"), *end;
    unsigned long v = strtoul(s, &end, s[0] == '0' && (s[1] == 'x' || s[1] == 'X') ? 16 : 10);
    return end == s ? b->in : (unsigned)v & 0xFFFF;
}

/* A change of either word: the old words become the last ones, waiters wake, the callback gets it. */
static void port_event(struct board *b, unsigned in, unsigned out)
{
    if (in == b->in && out == b->out) return;
    b->in_last = b->in;
    b->out_last = b->out;
    b->in = in;
    b->out = out;
    b->frame++;
    b->pending = 1;
    if (b->cb) {
        if (b->qlen == QUEUE) { b->qhead = (b->qhead + 1) % QUEUE; b->qlen--; }
        b->queue[(b->qhead + b->qlen++) % QUEUE] = (struct event){ in, out, b->in_last, b->out_last, b->frame };
    }
    pthread_cond_broadcast(&b->changed);
}

/* Writes the output word; a bit switched on under a delay-off goes off again after its delay. */
static void set_out(struct board *b, unsigned out)
{
    for (int bit = 0; bit < BITS; bit++) {
        long delay = b->delay_bit[bit] ? b->delay_bit[bit] : b->delay_all;
        if (!(out >> bit & 1)) b->off_at[bit] = 0;
        else if (!(b->out >> bit & 1) && delay) b->off_at[bit] = now_ms() + delay;
    }
    port_event(b, b->in, out);
}

static void release(struct board *b)
{
    if (--b->refs) return;
    pthread_cond_destroy(&b->changed);
    free(b);
}

/* Polls the inputs and runs the pulsers and delay-offs while the board is open. */
static void *ticker(void *arg)
{
    struct board *b = arg;
    pthread_mutex_lock(&lock);
    while (b->open) {
        long now = now_ms();
        if (now >= b->next_poll) {
            b->next_poll = now + POLL_MS;
            port_event(b, read_inputs(b), b->out);
        }
        unsigned out = b->out;
        for (int bit = 0; bit < BITS; bit++) {
            struct pulser *q = &b->pulser[bit];
            if (q->left && now >= q->next) {
                int level = q->phase ? !q->active : q->active;
                out = level ? out | 1u << bit : out & ~(1u << bit);
                q->next = now + (q->phase ? q->low : q->high);
                if (q->phase) q->left--;
                q->phase = !q->phase;
            }
            if (b->off_at[bit] && now >= b->off_at[bit]) out &= ~(1u << bit);
        }
        set_out(b, out);
        pthread_mutex_unlock(&lock);
        nanosleep(&(struct timespec){ 0, TICK_MS * 1000000L }, NULL);
        pthread_mutex_lock(&lock);
    }
    release(b);
    pthread_mutex_unlock(&lock);
    return NULL;
}

/* Hands the port events to the registered callback in order, never while holding the lock. */
static void *notifier(void *arg)
{
    struct board *b = arg;
    pthread_mutex_lock(&lock);
    for (;;) {
        while (b->open && !b->qlen) pthread_cond_wait(&b->changed, &lock);
        if (!b->open) break;
        struct event e = b->queue[b->qhead];
        b->qhead = (b->qhead + 1) % QUEUE;
        b->qlen--;
        callback_t cb = b->cb;
        void *p = b->p;
        pthread_mutex_unlock(&lock);
        if (cb) cb(p, b->no, 0, e.in, e.out, e.in_last, e.out_last, e.frame);
        pthread_mutex_lock(&lock);
    }
    release(b);
    pthread_mutex_unlock(&lock);
    return NULL;
}

static void start(void *(*run)(void *), struct board *b)
{
    pthread_t t;
    pthread_create(&t, NULL, run, b);
    pthread_detach(t);
}

int iolb_board_open(const char *name, unsigned short no)
{
    int ret = SUCCESS;
    pthread_mutex_lock(&lock);
    if (boards[no]) ret = BOARDOPEN_REDEFINE;
    else if (name && *name && strcmp(name, "PCIE0")) ret = WRONGBOARD;
    else {
        struct board *b = calloc(1, sizeof *b);
        pthread_condattr_t attr;
        pthread_condattr_init(&attr);
        pthread_condattr_setclock(&attr, CLOCK_MONOTONIC);
        pthread_cond_init(&b->changed, &attr);
        b->no = no;
        b->open = 1;
        b->refs = 3;
        b->inputs = getenv("FAMIO_INPUTS");
        b->in = b->in_last = read_inputs(b);
        b->next_poll = now_ms() + POLL_MS;
        boards[no] = b;
        start(ticker, b);
        start(notifier, b);
    }
    pthread_mutex_unlock(&lock);
    RETURN(ret, "\"%s\", %u", name ? name : "", no);
}

int iolb_board_close(unsigned short no)
{
    int ret = BOARDNOTOPEN;
    pthread_mutex_lock(&lock);
    struct board *b = boards[no];
    if (b) {
        boards[no] = NULL;
        b->open = 0;
        pthread_cond_broadcast(&b->changed);
        release(b);
        ret = SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    RETURN(ret, "%u", no);
}

int iolb_board_setcallback(unsigned short no, callback_t cb, void *p)
{
    int ret = BOARDNOTOPEN;
    pthread_mutex_lock(&lock);
    struct board *b = boards[no];
    if (b) {
        b->cb = cb;
        b->p = p;
        ret = SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    RETURN(ret, "%u, %p, %p", no, (void *)cb, p);
}

int iolb_board_getinputfilter(unsigned short no, unsigned bit, unsigned short *us)
{
    int ret = BOARDNOTOPEN;
    pthread_mutex_lock(&lock);
    struct board *b = boards[no];
    if (b && bit >= BITS) ret = WRONGBITNUM;
    else if (b) {
        *us = b->filter[bit];
        ret = SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    RETURN(ret, "%u, %u, %u", no, bit, *us);
}

int iolb_board_setinputfilter(unsigned short no, unsigned bit, unsigned short us)
{
    int ret = BOARDNOTOPEN;
    pthread_mutex_lock(&lock);
    struct board *b = boards[no];
    if (b && bit >= BITS) ret = WRONGBITNUM;
    else if (b) {
        b->filter[bit] = us;
        ret = SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    RETURN(ret, "%u, %u, %u", no, bit, us);
}

/* The port reads give 0 for a board that is not open and for any group but 0. */
static unsigned read_port(unsigned short no, unsigned short group, size_t offset)
{
    pthread_mutex_lock(&lock);
    struct board *b = boards[no];
    unsigned v = b && !group ? *(unsigned *)((char *)b + offset) : 0;
    pthread_mutex_unlock(&lock);
    return v;
}

unsigned iolb_read_inport(unsigned short no, unsigned short group)
{
    RETURN(read_port(no, group, offsetof(struct board, in)), "%u, %u", no, group);
}

unsigned iolb_read_outport(unsigned short no, unsigned short group)
{
    RETURN(read_port(no, group, offsetof(struct board, out)), "%u, %u", no, group);
}

unsigned iolb_read_inport_last(unsigned short no, unsigned short group)
{
    RETURN(read_port(no, group, offsetof(struct board, in_last)), "%u, %u", no, group);
}

unsigned iolb_read_outport_last(unsigned short no, unsigned short group)
{
    RETURN(read_port(no, group, offsetof(struct board, out_last)), "%u, %u", no, group);
}

int iolb_write_outbit(unsigned short no, unsigned bit, unsigned logic)
{
    int ret = BOARDNOTOPEN;
    pthread_mutex_lock(&lock);
    struct board *b = boards[no];
    if (b && bit >= BITS) ret = WRONGBITNUM;
    else if (b) {
        set_out(b, logic ? b->out | 1u << bit : b->out & ~(1u << bit));
        ret = SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    RETURN(ret, "%u, %u, %u", no, bit, logic);
}

/* Returns at the first port event since the last wait, at the timeout, or when the board closes. */
int iolb_board_waitportevent(unsigned short no, unsigned ms)
{
    int ret = BOARDNOTOPEN;
    pthread_mutex_lock(&lock);
    struct board *b = boards[no];
    if (b) {
        struct timespec until;
        clock_gettime(CLOCK_MONOTONIC, &until);
        until.tv_sec += ms / 1000 + (until.tv_nsec + ms % 1000 * 1000000L) / 1000000000L;
        until.tv_nsec = (until.tv_nsec + ms % 1000 * 1000000L) % 1000000000L;
        b->refs++;
        while (b->open && !b->pending && pthread_cond_timedwait(&b->changed, &lock, &until) != ETIMEDOUT)
            ;
        ret = !b->open ? BOARDNOTOPEN : b->pending ? SUCCESS : WAITTIMEOUT;
        if (b->open) b->pending = 0;
        release(b);
    }
    pthread_mutex_unlock(&lock);
    RETURN(ret, "%u, %u", no, ms);
}

int iolb_board_getboardinfo(unsigned short no, unsigned char *version, unsigned char *cardtype)
{
    int ret = BOARDNOTOPEN;
    pthread_mutex_lock(&lock);
    if (boards[no]) {
        *version = VERSION;
        *cardtype = CARDTYPE;
        ret = SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    RETURN(ret, "%u", no);
}

/* After first ms, drives the bit count times to the active level for high ms and back for low ms. */
int iolb_board_pulser_pulse(unsigned short no, unsigned short bit, int positive, unsigned short count,
                            unsigned short high, unsigned short low, unsigned short first)
{
    int ret = BOARDNOTOPEN;
    pthread_mutex_lock(&lock);
    struct board *b = boards[no];
    if (b && bit >= BITS) ret = WRONGBITNUM;
    else if (b) {
        b->pulser[bit] = (struct pulser){ count, 0, positive != 0, high, low, now_ms() + first };
        ret = SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    RETURN(ret, "%u, %u, %d, %u, %u, %u, %u", no, bit, positive, count, high, low, first);
}

int iolb_board_pulser_terminate(unsigned short no, unsigned bit)
{
    int ret = BOARDNOTOPEN;
    pthread_mutex_lock(&lock);
    struct board *b = boards[no];
    if (b && bit >= BITS) ret = WRONGBITNUM;
    else if (b && !b->pulser[bit].left) ret = PULSERINVALID;
    else if (b) {
        b->pulser[bit].left = 0;
        ret = SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    RETURN(ret, "%u, %u", no, bit);
}

/* Unit codes 18, 19 and 20 are 0.1, 0.5 and 1.0 s; the delay is the unit times the count. */
static long delay_ms(int unit, unsigned char times)
{
    return unit < 18 || unit > 20 ? 0 : (unit == 18 ? 100L : unit == 19 ? 500L : 1000L) * times;
}

int iolb_write_delayOff(unsigned short no, int unit, unsigned char times)
{
    int ret = BOARDNOTOPEN;
    pthread_mutex_lock(&lock);
    struct board *b = boards[no];
    if (b && !delay_ms(unit, times)) ret = WRONGPARAM_DELAYOFF;
    else if (b) {
        b->delay_all = delay_ms(unit, times);
        ret = SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    RETURN(ret, "%u, %d, %u", no, unit, times);
}

int iolb_write_delayOff2(unsigned short no, unsigned bit, int unit, unsigned char times)
{
    int ret = BOARDNOTOPEN;
    pthread_mutex_lock(&lock);
    struct board *b = boards[no];
    if (b && bit >= BITS) ret = WRONGBITNUM;
    else if (b && !delay_ms(unit, times)) ret = WRONGPARAM_DELAYOFF;
    else if (b) {
        b->delay_bit[bit] = delay_ms(unit, times);
        ret = SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    RETURN(ret, "%u, %u, %d, %u", no, bit, unit, times);
}
