/*
 * Stand-in for the I-8120W card's driver (I8120.dll), not the driver itself: these machines have
 * no card. Built into libI8120.so, which Mono loads for DllImport("I8120.dll").
 *
 * Slots 0 to 7 each hold a card, and all cards of all programs on this machine hang on one CAN
 * bus: a file mapped into every process, at the path in I8120_BUS (default: I8120.bus in the temp
 * folder). A card takes the frames that other cards send at its own bit rate, from the time it was
 * configured on, into a receive buffer of RX_FRAMES frames; the acceptance code and mask are not
 * applied. Frames lost to a full buffer leave a mark in their place: the read that reaches it
 * reports I8120_SoftBufferIsFull once. Scheduled frames are sent by a thread of the process that
 * holds the card.
 */
#include <errno.h>
#include <fcntl.h>
#include <pthread.h>
#include <signal.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/file.h>
#include <sys/mman.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

/* the library's I8120_* return codes */
#define I8120_NoError 0
#define I8120_SlotNumberError 3
#define I8120_InitError 7
#define I8120_SoftBufferIsEmpty 21
#define I8120_SoftBufferIsFull 22
#define I8120_SetCyclicMsgFailure 24
#define I8120_ModeError 27
#define I8120_SlotNotConfig 40
#define I8120_SlotNotInit 41

#define SLOTS 8
#define RX_FRAMES 256
#define CYCLIC_MSGS 5

/* status byte bits */
#define STATUS_RX_WAITING 0x01
#define STATUS_RX_LOST 0x02
#define STATUS_TX_DONE 0x08
#define STATUS_TX_TIMEOUT 0x40

enum { TX_NONE, TX_DONE, TX_TIMEOUT };

struct frame {
    uint8_t mode, rtr, len, lost; /* lost: no frame, but the place where frames were lost */
    uint32_t id;
    uint8_t data[8];
    uint64_t time;
};

struct card {
    int32_t pid; /* the process that holds the slot, 0 when free */
    uint8_t configured, baud, lastTx;
    uint32_t head, count, lostMarks;
    struct frame rx[RX_FRAMES + 1]; /* one more for the mark of lost frames */
};

struct bus {
    pthread_mutex_t mutex;
    struct card card[SLOTS];
};

struct cyclic {
    uint8_t used, enabled;
    struct frame frame;
    uint32_t period, times, rest;
    uint64_t next;
};

static pthread_mutex_t local = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t wakeUp;
static pthread_t thread;
static int threadStarted;
static struct bus *bus;
static char busPath[4096];
static struct cyclic cyclic[SLOTS][CYCLIC_MSGS];

static uint64_t micros(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (uint64_t)t.tv_sec * 1000000 + t.tv_nsec / 1000;
}

static void lockBus(void)
{
    if (bus && pthread_mutex_lock(&bus->mutex) == EOWNERDEAD)
        pthread_mutex_consistent(&bus->mutex);
}

static void lock(void)
{
    pthread_mutex_lock(&local);
    lockBus();
}

static int unlock(int ret)
{
    if (bus)
        pthread_mutex_unlock(&bus->mutex);
    pthread_mutex_unlock(&local);
    return ret;
}

/* Maps the bus file that I8120_BUS names, making it when it is new. */
static int openBus(void)
{
    char path[sizeof busPath];
    const char *env = getenv("I8120_BUS");
    if (env && *env)
        snprintf(path, sizeof path, "%s", env);
    else
        snprintf(path, sizeof path, "%s/I8120.bus", getenv("TMPDIR") ? getenv("TMPDIR") : "/tmp");
    if (bus && strcmp(path, busPath) == 0)
        return 1;
    int fd = open(path, O_RDWR | O_CREAT, 0666);
    if (fd < 0)
        return 0;
    struct stat st;
    flock(fd, LOCK_EX);
    if (fstat(fd, &st) == 0 && st.st_size != sizeof(struct bus)) {
        ftruncate(fd, 0);
        ftruncate(fd, sizeof(struct bus));
        st.st_size = 0;
    }
    struct bus *mapped = mmap(NULL, sizeof(struct bus), PROT_READ | PROT_WRITE, MAP_SHARED, fd, 0);
    if (mapped != MAP_FAILED && st.st_size == 0) {
        pthread_mutexattr_t attr;
        pthread_mutexattr_init(&attr);
        pthread_mutexattr_setpshared(&attr, PTHREAD_PROCESS_SHARED);
        pthread_mutexattr_setrobust(&attr, PTHREAD_MUTEX_ROBUST);
        pthread_mutex_init(&mapped->mutex, &attr);
    }
    flock(fd, LOCK_UN);
    close(fd);
    if (mapped == MAP_FAILED)
        return 0;
    bus = mapped; /* an earlier bus stays mapped: nothing can point into it after this */
    snprintf(busPath, sizeof busPath, "%s", path);
    return 1;
}

static int alive(int32_t pid)
{
    return pid != 0 && (pid == getpid() || kill(pid, 0) == 0 || errno == EPERM);
}

/* The slot's card when this process holds it, else NULL with *ret set to the error. */
static struct card *owned(uint8_t slot, int *ret)
{
    *ret = slot >= SLOTS ? I8120_SlotNumberError : I8120_SlotNotInit;
    if (slot >= SLOTS || !bus || bus->card[slot].pid != getpid())
        return NULL;
    *ret = I8120_NoError;
    return &bus->card[slot];
}

static struct card *configured(uint8_t slot, int *ret)
{
    struct card *card = owned(slot, ret);
    if (card && !card->configured) {
        *ret = I8120_SlotNotConfig;
        return NULL;
    }
    return card;
}

static void push(struct card *card, const struct frame *f)
{
    uint32_t newest = (card->head + card->count + RX_FRAMES) % (RX_FRAMES + 1);
    if (card->count < RX_FRAMES)
        card->rx[(card->head + card->count++) % (RX_FRAMES + 1)] = *f;
    else if (card->count == RX_FRAMES && !card->rx[newest].lost) {
        card->rx[(card->head + card->count++) % (RX_FRAMES + 1)].lost = 1;
        card->lostMarks++;
    }
}

/* Puts a frame on the bus from the slot's card; the other cards at its bit rate take it. */
static void transmit(uint8_t slot, struct frame f)
{
    struct card *from = &bus->card[slot];
    int taken = 0;
    f.lost = 0;
    f.time = micros();
    for (int s = 0; s < SLOTS; s++) {
        struct card *to = &bus->card[s];
        if (s != slot && alive(to->pid) && to->configured && to->baud == from->baud) {
            push(to, &f);
            taken = 1;
        }
    }
    from->lastTx = taken ? TX_DONE : TX_TIMEOUT;
}

static int makeFrame(struct frame *f, uint8_t mode, uint32_t id, uint8_t rtr, uint8_t len, const uint8_t *data)
{
    if (mode > 1)
        return I8120_ModeError;
    memset(f, 0, sizeof *f);
    f->mode = mode;
    f->id = id;
    f->rtr = rtr;
    f->len = len > 8 ? 8 : len;
    if (!rtr)
        memcpy(f->data, data, f->len);
    return I8120_NoError;
}

int I8120_Init(uint8_t slot)
{
    pthread_mutex_lock(&local);
    int ok = openBus();
    lockBus();
    if (!ok)
        return unlock(I8120_InitError);
    if (slot >= SLOTS)
        return unlock(I8120_SlotNumberError);
    struct card *card = &bus->card[slot];
    if (card->pid != getpid()) {
        if (alive(card->pid))
            return unlock(I8120_InitError);
        memset(card, 0, sizeof *card);
        card->pid = getpid();
    }
    return unlock(I8120_NoError);
}

int I8120_HardwareReset(uint8_t slot)
{
    int ret;
    lock();
    struct card *card = owned(slot, &ret);
    if (card) {
        card->configured = 0;
        card->head = card->count = card->lostMarks = 0;
        card->lastTx = TX_NONE;
        memset(cyclic[slot], 0, sizeof cyclic[slot]);
    }
    return unlock(ret);
}

int I8120_ConfigWithoutStruct(uint8_t slot, uint32_t accCode, uint32_t accMask, uint8_t baudRate, uint8_t bt0, uint8_t bt1)
{
    int ret;
    lock();
    struct card *card = owned(slot, &ret);
    if (card) {
        card->baud = baudRate;
        card->head = card->count = card->lostMarks = 0;
        card->configured = 1;
    }
    return unlock(ret);
}

int I8120_RestoreI8120(uint8_t slot)
{
    int ret;
    lock();
    struct card *card = owned(slot, &ret);
    if (card) {
        memset(cyclic[slot], 0, sizeof cyclic[slot]);
        memset(card, 0, sizeof *card);
    }
    return unlock(ret);
}

int I8120_SendWithoutStruct(uint8_t slot, uint8_t mode, uint32_t id, uint8_t rtr, uint8_t dataLen, uint8_t *data)
{
    int ret;
    struct frame f;
    lock();
    if (configured(slot, &ret) && (ret = makeFrame(&f, mode, id, rtr, dataLen, data)) == I8120_NoError)
        transmit(slot, f);
    return unlock(ret);
}

int I8120_IsTxTimeout(uint8_t slot, uint8_t *status)
{
    int ret;
    lock();
    struct card *card = owned(slot, &ret);
    if (card)
        *status = card->lastTx == TX_TIMEOUT;
    return unlock(ret);
}

int I8120_Status(uint8_t slot, uint8_t *status)
{
    int ret;
    lock();
    struct card *card = owned(slot, &ret);
    if (card) {
        *status = (card->count ? STATUS_RX_WAITING : 0)
            | (card->lostMarks ? STATUS_RX_LOST : 0)
            | (card->lastTx == TX_DONE ? STATUS_TX_DONE : 0)
            | (card->lastTx == TX_TIMEOUT ? STATUS_TX_TIMEOUT : 0);
    }
    return unlock(ret);
}

int I8120_RxMsgCount(uint8_t slot, uint16_t *count)
{
    int ret;
    lock();
    struct card *card = owned(slot, &ret);
    if (card)
        *count = card->count;
    return unlock(ret);
}

int I8120_ReceiveWithoutStruct(uint8_t slot, uint8_t *mode, uint32_t *id, uint8_t *rtr, uint8_t *dataLen, uint8_t *data, uint32_t *upperTime, uint32_t *lowerTime)
{
    int ret;
    lock();
    struct card *card = configured(slot, &ret);
    if (!card)
        return unlock(ret);
    if (!card->count)
        return unlock(I8120_SoftBufferIsEmpty);
    struct frame f = card->rx[card->head];
    card->head = (card->head + 1) % (RX_FRAMES + 1);
    card->count--;
    if (f.lost) {
        card->lostMarks--;
        return unlock(I8120_SoftBufferIsFull);
    }
    *mode = f.mode;
    *id = f.id;
    *rtr = f.rtr;
    *dataLen = f.len;
    memcpy(data, f.data, f.len);
    *upperTime = (uint32_t)(f.time >> 32);
    *lowerTime = (uint32_t)f.time;
    return unlock(I8120_NoError);
}

/* The card's own thread: sends each enabled scheduled frame when it is due. */
static void *sendScheduled(void *unused)
{
    pthread_mutex_lock(&local);
    for (;;) {
        uint64_t now = micros(), wake = 0;
        lockBus();
        for (int s = 0; s < SLOTS; s++) {
            int ret;
            struct card *card = configured(s, &ret);
            for (int h = 0; h < CYCLIC_MSGS; h++) {
                struct cyclic *c = &cyclic[s][h];
                if (!c->enabled || !card)
                    continue;
                if (c->next <= now) {
                    transmit(s, c->frame);
                    c->next = now + (uint64_t)c->period * 100;
                    if (c->times && --c->rest == 0)
                        c->enabled = 0;
                }
                if (c->enabled && (!wake || c->next < wake))
                    wake = c->next;
            }
        }
        if (bus)
            pthread_mutex_unlock(&bus->mutex);
        if (!wake) {
            pthread_cond_wait(&wakeUp, &local);
        } else {
            struct timespec t = { (time_t)(wake / 1000000), (long)(wake % 1000000) * 1000 };
            pthread_cond_timedwait(&wakeUp, &local, &t);
        }
    }
    return unused;
}

static struct cyclic *scheduled(uint8_t slot, uint8_t handle, int *ret)
{
    if (!owned(slot, ret))
        return NULL;
    if (handle >= CYCLIC_MSGS || !cyclic[slot][handle].used) {
        *ret = I8120_SetCyclicMsgFailure;
        return NULL;
    }
    return &cyclic[slot][handle];
}

int I8120_AddCyclicTxMsg(uint8_t slot, uint8_t mode, uint32_t id, uint8_t rtr, uint8_t dataLen, uint8_t *data, uint32_t timePeriod, uint32_t transmitTimes, uint8_t *handle)
{
    int ret;
    struct frame f;
    lock();
    if (!owned(slot, &ret) || (ret = makeFrame(&f, mode, id, rtr, dataLen, data)) != I8120_NoError)
        return unlock(ret);
    for (int h = 0; h < CYCLIC_MSGS && timePeriod > 0; h++) {
        struct cyclic *c = &cyclic[slot][h];
        if (!c->used) {
            memset(c, 0, sizeof *c);
            c->used = 1;
            c->frame = f;
            c->period = timePeriod;
            c->times = transmitTimes;
            *handle = (uint8_t)h;
            return unlock(I8120_NoError);
        }
    }
    return unlock(I8120_SetCyclicMsgFailure);
}

int I8120_DeleteCyclicTxMsg(uint8_t slot, uint8_t handle)
{
    int ret;
    lock();
    struct cyclic *c = scheduled(slot, handle, &ret);
    if (c)
        memset(c, 0, sizeof *c);
    return unlock(ret);
}

int I8120_EnableCyclicTxMsg(uint8_t slot, uint8_t handle)
{
    int ret;
    lock();
    struct cyclic *c = scheduled(slot, handle, &ret);
    if (c) {
        c->enabled = 1;
        c->rest = c->times;
        c->next = micros();
        if (!threadStarted) {
            pthread_condattr_t attr;
            pthread_condattr_init(&attr);
            pthread_condattr_setclock(&attr, CLOCK_MONOTONIC);
            pthread_cond_init(&wakeUp, &attr);
            threadStarted = pthread_create(&thread, NULL, sendScheduled, NULL) == 0;
        }
        pthread_cond_signal(&wakeUp);
    }
    return unlock(ret);
}

int I8120_DisableCyclicTxMsg(uint8_t slot, uint8_t handle)
{
    int ret;
    lock();
    struct cyclic *c = scheduled(slot, handle, &ret);
    if (c)
        c->enabled = 0;
    return unlock(ret);
}

int I8120_CheckCyclicTxRestMsg(uint8_t slot, uint8_t handle, uint32_t *restCount)
{
    int ret;
    lock();
    struct cyclic *c = scheduled(slot, handle, &ret);
    if (c)
        *restCount = c->rest;
    return unlock(ret);
}
