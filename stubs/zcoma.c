/* Stand-in for the zcoma library and the CANopen master board it drives, for Linux and Mono: one
 * board of each device type (PCI_5010_P = 1, USBCAN_E_P = 101) at index 0, each with two CAN
 * channels, and stand-in slaves on them. A slave keeps what it is sent by SDO and is a loopback
 * I/O node: what it receives on a receive PDO it sends back on the matching transmit PDO. Each
 * frame on the bus is written to stderr, like a bus monitor. Error codes are the module's ERR_
 * values; every call returns 0 on success. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/mman.h>
#include <time.h>

#define ERR_OPENED 0x0D
#define ERR_NOTEXIST 0x0E
#define ERR_NOTOPEN 0x10
#define ERR_INVALIDPARAM 0x11
#define ERR_INVALIDHANDLE 0x12
#define ERR_BUFFERTOOSMALL 0x16
#define ERR_CHANNELOPENED 0x18
#define ERR_NOMEMORY 0x1A
#define ERR_PDONOTINSTALLED 0x1C
#define ERR_TIMEOUT 0x1D
#define ERR_SLAVEEXIST 0x1E
#define ERR_SLAVENOTEXIST 0x1F
#define ERR_SENDFAILED 0x20
#define ERR_NODATA 0x21

#define STATE_INIT 1
#define STATE_STOPPED 4
#define STATE_OPERATIONAL 5
#define STATE_PREOPERATIONAL 127
#define STATE_DISCONNECT 255

#define GUARDING 0
#define HEARTBEAT 1
#define EVENT_RECV_EMDATA 1
#define EVENT_RECV_PDO 2
#define QUEUE_SIZE 64

typedef struct { uint32_t hardware, firmware, master; char serial[16]; uint32_t reserved[2]; } BOARDINFO;
typedef struct { uint32_t baudrate, node_id, heartbeat, reserved[2]; } INITCFG;
typedef struct { uint32_t node_id, guard_mode, guard_time, retry_factor, reserved[4]; } NODECONFIG;
typedef struct { uint32_t node_id, pdo_id; uint8_t data[8]; uint8_t len; } PDOINFO;
typedef struct { uint32_t year, month, day, hour, minute, second, millisecond; } TIMEOFDAY;
typedef struct { uint16_t code; uint8_t reg; uint8_t additional[5]; } EMDATA;
typedef struct { uint32_t node_id; EMDATA data; } EMINFO;
typedef uint32_t (*EVENTCB)(uint32_t event, uint32_t buf, uint32_t len, uint32_t user_data);

typedef struct object { struct object *next; uint32_t index, subindex, len; uint8_t data[]; } object;
typedef struct { uint8_t len, data[8]; } payload;

typedef struct {
    NODECONFIG config;
    int state;
    object *objects;   /* values written by SDO */
    payload tpdo[4];   /* the last data sent on each transmit PDO */
} slave;

typedef struct input {
    struct input *next;
    uint32_t node_id, pdo_id;
    unsigned head, count;
    payload queue[QUEUE_SIZE];
} input;

struct board;
typedef struct {
    struct board *board;
    unsigned index;
    int initialised, on_bus;
    INITCFG config;
    slave *slaves[128];
    input *inputs;
    uint32_t sync_id, sync_cycle;   /* cycle 0: no SYNC installed */
    uint64_t sync_last;
    unsigned em_head, em_count;
    EMINFO em_queue[QUEUE_SIZE];
    EVENTCB callback;
    uint32_t user_data;
} channel;

typedef struct board {
    uint32_t type;
    int opened, running, started;
    channel channels[2];
} board;

static board boards[] = { { 1 }, { 101 } };
#define NBOARDS (sizeof(boards) / sizeof(boards[0]))

static board *find_board(uint32_t type, uint32_t index)
{
    unsigned i;
    for (i = 0; i < NBOARDS; i++)
        if (boards[i].type == type && index == 0)
            return &boards[i];
    return NULL;
}

/* The board, where it is open; else NULL. */
static board *open_board(uint32_t type, uint32_t index)
{
    board *b = find_board(type, index);
    return b && b->opened ? b : NULL;
}

static uint32_t handle_of(channel *c)
{
    return 0x100 * (uint32_t)(c->board - boards + 1) + c->index + 1;
}

static uint64_t now_ms(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (uint64_t)t.tv_sec * 1000 + t.tv_nsec / 1000000;
}

static int can_send(channel *c)
{
    return c->board->running && c->on_bus;
}

/* Writes one frame to stderr; data NULL marks a remote frame. */
static void bus(channel *c, uint32_t cob_id, const uint8_t *data, unsigned len)
{
    unsigned i;
    fprintf(stderr, "zcoma %u-0 ch%u %03X", c->board->type, c->index, cob_id);
    if (!data)
        fprintf(stderr, " RTR");
    for (i = 0; data && i < len; i++)
        fprintf(stderr, " %02X", data[i]);
    fprintf(stderr, "\n");
}

/* The event buffer handed to the callback: its address must fit the callback's 32-bit pBuf. */
static void *event_buffer(void)
{
    static void *buf;
    int flags = MAP_PRIVATE | MAP_ANONYMOUS;
#ifdef MAP_32BIT
    flags |= MAP_32BIT;
#endif
    if (!buf) {
        void *p = mmap((void *)0x10000000, 4096, PROT_READ | PROT_WRITE, flags, -1, 0);
        if (p == MAP_FAILED)
            return NULL;
        if ((uintptr_t)p + 4096 > 0xFFFFFFFFu) {
            munmap(p, 4096);
            return NULL;
        }
        buf = p;
    }
    return buf;
}

static void raise_event(channel *c, uint32_t event, const void *data, uint32_t len)
{
    void *buf;
    if (c->callback && (buf = event_buffer())) {
        memcpy(buf, data, len);
        c->callback(event, (uint32_t)(uintptr_t)buf, len, c->user_data);
    }
}

static input *find_input(channel *c, uint32_t node_id, uint32_t pdo_id)
{
    input *in;
    for (in = c->inputs; in; in = in->next)
        if (in->node_id == node_id && in->pdo_id == pdo_id)
            return in;
    return NULL;
}

/* A slave sends a PDO: the master takes it where an input PDO is installed for it. */
static void slave_send_pdo(channel *c, uint32_t node_id, uint32_t pdo_id, const payload *p)
{
    input *in = find_input(c, node_id, pdo_id);
    PDOINFO info = { node_id, pdo_id };

    bus(c, pdo_id, p->data, p->len);
    if (!in)
        return;
    if (in->count < QUEUE_SIZE)
        in->queue[(in->head + in->count++) % QUEUE_SIZE] = *p;
    memcpy(info.data, p->data, p->len);
    info.len = p->len;
    raise_event(c, EVENT_RECV_PDO, &info, sizeof(info));
}

static void emergency(channel *c, uint32_t node_id, uint16_t code, uint8_t reg)
{
    EMINFO info = { node_id, { code, reg } };
    uint8_t frame[8] = { code & 0xFF, code >> 8, reg };

    bus(c, 0x80 + node_id, frame, 8);
    if (c->em_count < QUEUE_SIZE)
        c->em_queue[(c->em_head + c->em_count++) % QUEUE_SIZE] = info;
    raise_event(c, EVENT_RECV_EMDATA, &info, sizeof(info));
}

static void send_sync(channel *c)
{
    unsigned id, k;
    bus(c, c->sync_id, (const uint8_t *)"", 0);
    c->sync_last = now_ms();
    for (id = 1; id < 128; id++)
        for (k = 0; c->slaves[id] && k < 4; k++)
            if (c->slaves[id]->state == STATE_OPERATIONAL && c->slaves[id]->tpdo[k].len)
                slave_send_pdo(c, id, 0x180 + 0x100 * k + id, &c->slaves[id]->tpdo[k]);
}

/* Finds the initialised channel of a handle, and sends the SYNC that is due on it. */
static channel *find_channel(uint32_t handle)
{
    unsigned i, j;
    for (i = 0; i < NBOARDS; i++)
        for (j = 0; j < 2; j++) {
            channel *c = &boards[i].channels[j];
            if (c->initialised && handle_of(c) == handle) {
                if (c->sync_cycle && can_send(c) && now_ms() - c->sync_last >= c->sync_cycle)
                    send_sync(c);
                return c;
            }
        }
    return NULL;
}

static void forget_objects(slave *s)
{
    while (s->objects) {
        object *o = s->objects;
        s->objects = o->next;
        free(o);
    }
}

static void uninit(channel *c)
{
    unsigned id;
    board *b = c->board;
    unsigned index = c->index;

    for (id = 0; id < 128; id++)
        if (c->slaves[id]) {
            forget_objects(c->slaves[id]);
            free(c->slaves[id]);
        }
    while (c->inputs) {
        input *in = c->inputs;
        c->inputs = in->next;
        free(in);
    }
    memset(c, 0, sizeof(*c));
    c->board = b;
    c->index = index;
}

/* Looks up the channel and the slave that a call names; returns 0 or the error code. */
static uint32_t lookup(uint32_t handle, uint32_t node_id, channel **c, slave **s)
{
    if (!(*c = find_channel(handle)))
        return ERR_INVALIDHANDLE;
    if (node_id >= 128 || !(*s = (*c)->slaves[node_id]))
        return ERR_SLAVENOTEXIST;
    return 0;
}

uint32_t ZCOMA_Open(uint32_t type, uint32_t index, uint32_t reserved)
{
    board *b = find_board(type, index);
    unsigned j;
    if (!b)
        return ERR_NOTEXIST;
    if (b->opened)
        return ERR_OPENED;
    b->opened = 1;
    for (j = 0; j < 2; j++) {
        b->channels[j].board = b;
        b->channels[j].index = j;
    }
    return 0;
}

uint32_t ZCOMA_Close(uint32_t type, uint32_t index)
{
    board *b = open_board(type, index);
    if (!b)
        return ERR_NOTOPEN;
    uninit(&b->channels[0]);
    uninit(&b->channels[1]);
    b->opened = b->running = b->started = 0;
    return 0;
}

uint32_t ZCOMA_ReadBoardInfo(uint32_t type, uint32_t index, BOARDINFO *info)
{
    board *b = open_board(type, index);
    if (!b)
        return ERR_NOTOPEN;
    memset(info, 0, sizeof(*info));
    info->hardware = info->firmware = info->master = 0x100;
    snprintf(info->serial, sizeof(info->serial), "%04u-%02u", type, index);
    return 0;
}

uint32_t ZCOMA_Start(uint32_t type, uint32_t index)
{
    board *b = open_board(type, index);
    unsigned j, id;
    if (!b)
        return ERR_NOTOPEN;
    b->running = b->started = 1;
    for (j = 0; j < 2; j++)
        for (id = 0; id < 128; id++)
            if (b->channels[j].slaves[id] && b->channels[j].slaves[id]->state == STATE_INIT)
                b->channels[j].slaves[id]->state = STATE_PREOPERATIONAL;
    return 0;
}

/* Slaves guarded by the master lose its guarding and report it with an emergency. */
uint32_t ZCOMA_Stop(uint32_t type, uint32_t index)
{
    board *b = open_board(type, index);
    unsigned j, id;
    if (!b)
        return ERR_NOTOPEN;
    for (j = 0; j < 2; j++) {
        channel *c = &b->channels[j];
        for (id = 0; b->running && c->on_bus && id < 128; id++) {
            slave *s = c->slaves[id];
            if (s && (s->config.guard_mode == GUARDING || s->config.guard_mode == HEARTBEAT) && s->config.guard_time > 0)
                emergency(c, id, 0x8130, 0x11);
        }
    }
    b->running = 0;
    return 0;
}

uint32_t ZCOMA_Init(uint32_t type, uint32_t index, uint32_t ch, const INITCFG *config, uint32_t *handle)
{
    static const uint32_t rates[] = { 1000, 800, 500, 250, 125, 100, 50, 20, 10 };
    board *b = open_board(type, index);
    unsigned i;
    if (!b)
        return ERR_NOTOPEN;
    for (i = 0; i < 9 && rates[i] != config->baudrate; i++)
        ;
    if (ch >= 2 || i == 9 || config->node_id < 1 || config->node_id > 127)
        return ERR_INVALIDPARAM;
    if (b->channels[ch].initialised)
        return ERR_CHANNELOPENED;
    b->channels[ch].initialised = b->channels[ch].on_bus = 1;
    b->channels[ch].config = *config;
    *handle = handle_of(&b->channels[ch]);
    return 0;
}

uint32_t ZCOMA_Uninit(uint32_t handle)
{
    channel *c = find_channel(handle);
    if (!c)
        return ERR_INVALIDHANDLE;
    uninit(c);
    return 0;
}

/* Puts the channel on the bus or takes it off. */
static uint32_t route(uint32_t handle, int on_bus)
{
    channel *c = find_channel(handle);
    if (!c)
        return ERR_INVALIDHANDLE;
    c->on_bus = on_bus;
    return 0;
}

uint32_t ZCOMA_StartRoute(uint32_t handle)
{
    return route(handle, 1);
}

uint32_t ZCOMA_StopRoute(uint32_t handle)
{
    return route(handle, 0);
}

uint32_t ZCOMA_AddNode(uint32_t handle, const NODECONFIG *config)
{
    channel *c = find_channel(handle);
    slave *s;
    if (!c)
        return ERR_INVALIDHANDLE;
    if (config->node_id < 1 || config->node_id > 127 || config->node_id == c->config.node_id || config->guard_mode > 2)
        return ERR_INVALIDPARAM;
    if (c->slaves[config->node_id])
        return ERR_SLAVEEXIST;
    if (!(s = calloc(1, sizeof(*s))))
        return ERR_NOMEMORY;
    s->config = *config;
    s->state = c->board->started ? STATE_PREOPERATIONAL : STATE_INIT;
    c->slaves[config->node_id] = s;
    return 0;
}

uint32_t ZCOMA_RemoveNode(uint32_t handle, uint32_t node_id)
{
    channel *c;
    slave *s;
    input **in;
    uint32_t err = lookup(handle, node_id, &c, &s);
    if (err)
        return err;
    for (in = &c->inputs; *in;) {
        input *gone = *in;
        if (gone->node_id == node_id) {
            *in = gone->next;
            free(gone);
        } else {
            in = &gone->next;
        }
    }
    forget_objects(s);
    free(s);
    c->slaves[node_id] = NULL;
    return 0;
}

uint32_t ZCOMA_SetNodeState(uint32_t handle, uint32_t node_id, uint32_t state)
{
    channel *c;
    slave *s;
    uint8_t nmt[2] = { state, node_id }, boot = 0;
    uint32_t err = lookup(handle, node_id, &c, &s);
    if (err)
        return err;
    if (state != 1 && state != 2 && (state < 0x80 || state > 0x82))
        return ERR_INVALIDPARAM;
    if (!can_send(c))
        return ERR_SENDFAILED;
    bus(c, 0, nmt, 2);
    if (state == 1)
        s->state = STATE_OPERATIONAL;
    else if (state == 2)
        s->state = STATE_STOPPED;
    else
        s->state = STATE_PREOPERATIONAL;
    if (state == 0x81)
        forget_objects(s);
    if (state >= 0x81)
        bus(c, 0x700 + node_id, &boot, 1);
    return 0;
}

uint32_t ZCOMA_GetNodeStatus(uint32_t handle, uint32_t node_id)
{
    channel *c;
    slave *s;
    if (lookup(handle, node_id, &c, &s))
        return STATE_DISCONNECT;
    if (s->state == STATE_INIT)
        return STATE_INIT;
    return can_send(c) ? (uint32_t)s->state : STATE_DISCONNECT;
}

static object **find_object(slave *s, uint32_t index, uint32_t subindex)
{
    object **o;
    for (o = &s->objects; *o; o = &(*o)->next)
        if ((*o)->index == index && (*o)->subindex == subindex)
            break;
    return o;
}

static void le32(uint8_t *f, uint32_t v)
{
    f[0] = v & 0xFF;
    f[1] = (v >> 8) & 0xFF;
    f[2] = (v >> 16) & 0xFF;
    f[3] = v >> 24;
}

/* One SDO frame: command byte, index, subindex, then up to 4 bytes of data. */
static void sdo_frame(channel *c, uint32_t cob_id, uint8_t command, uint32_t index, uint32_t subindex, const uint8_t *data, unsigned len)
{
    uint8_t f[8] = { command, index & 0xFF, (index >> 8) & 0xFF, subindex };
    if (len)
        memcpy(f + 4, data, len);
    bus(c, cob_id, f, 8);
}

/* The segments of a transfer of more than 4 bytes, each 7 bytes at most, and their answers. */
static void sdo_segments(channel *c, uint32_t node_id, const uint8_t *data, uint32_t len, int upload)
{
    uint32_t at, n;
    uint8_t t = 0, f[8];
    for (at = 0; at < len; at += n, t ^= 0x10) {
        n = len - at < 7 ? len - at : 7;
        memset(f, 0, 8);
        f[0] = t | (7 - n) << 1 | (at + n == len);
        memcpy(f + 1, data + at, n);
        if (upload) {
            uint8_t request[8] = { 0x60 | t };
            bus(c, 0x600 + node_id, request, 8);
            bus(c, 0x580 + node_id, f, 8);
        } else {
            uint8_t answer[8] = { 0x20 | t };
            bus(c, 0x600 + node_id, f, 8);
            bus(c, 0x580 + node_id, answer, 8);
        }
    }
}

uint32_t ZCOMA_DownloadDatabySDO(uint32_t handle, uint32_t node_id, uint32_t index, uint32_t subindex, const uint8_t *data, uint32_t len, uint32_t wait)
{
    channel *c;
    slave *s;
    object **o, *value;
    uint8_t size[4];
    uint32_t err = lookup(handle, node_id, &c, &s);
    if (err)
        return err;
    if (len == 0)
        return ERR_INVALIDPARAM;
    if (!can_send(c))
        return ERR_SENDFAILED;
    if (len <= 4)
        sdo_frame(c, 0x600 + node_id, 0x23 | (4 - len) << 2, index, subindex, data, len);
    else {
        le32(size, len);
        sdo_frame(c, 0x600 + node_id, 0x21, index, subindex, size, 4);
    }
    if (s->state == STATE_STOPPED)
        return ERR_TIMEOUT;
    sdo_frame(c, 0x580 + node_id, 0x60, index, subindex, NULL, 0);
    if (len > 4)
        sdo_segments(c, node_id, data, len, 0);
    if (!(value = malloc(sizeof(*value) + len)))
        return ERR_NOMEMORY;
    o = find_object(s, index, subindex);
    value->next = *o ? (*o)->next : NULL;
    value->index = index;
    value->subindex = subindex;
    value->len = len;
    memcpy(value->data, data, len);
    free(*o);
    *o = value;
    return 0;
}

uint32_t ZCOMA_UploadDatabySDO(uint32_t handle, uint32_t node_id, uint32_t index, uint32_t subindex, uint8_t *data, uint32_t *len, uint32_t wait)
{
    static const uint8_t no_object[4] = { 0x00, 0x00, 0x02, 0x06 };   /* abort code 0602 0000 */
    channel *c;
    slave *s;
    object *value;
    uint8_t size[4];
    uint32_t err = lookup(handle, node_id, &c, &s);
    if (err)
        return err;
    if (!can_send(c))
        return ERR_SENDFAILED;
    sdo_frame(c, 0x600 + node_id, 0x40, index, subindex, NULL, 0);
    if (s->state == STATE_STOPPED)
        return ERR_TIMEOUT;
    if (!(value = *find_object(s, index, subindex))) {
        sdo_frame(c, 0x580 + node_id, 0x80, index, subindex, no_object, 4);
        return ERR_NODATA;
    }
    if (value->len <= 4) {
        sdo_frame(c, 0x580 + node_id, 0x43 | (4 - value->len) << 2, index, subindex, value->data, value->len);
    } else {
        le32(size, value->len);
        sdo_frame(c, 0x580 + node_id, 0x41, index, subindex, size, 4);
    }
    if (value->len > *len)
        return ERR_BUFFERTOOSMALL;
    if (value->len > 4)
        sdo_segments(c, node_id, value->data, value->len, 1);
    memcpy(data, value->data, value->len);
    *len = value->len;
    return 0;
}

uint32_t ZCOMA_InstallPDOforInput(uint32_t handle, uint32_t node_id, uint32_t pdo_id)
{
    channel *c;
    slave *s;
    input *in;
    uint32_t err = lookup(handle, node_id, &c, &s);
    if (err || find_input(c, node_id, pdo_id))
        return err;
    if (!(in = calloc(1, sizeof(*in))))
        return ERR_NOMEMORY;
    in->node_id = node_id;
    in->pdo_id = pdo_id;
    in->next = c->inputs;
    c->inputs = in;
    return 0;
}

uint32_t ZCOMA_RemovePDOforInput(uint32_t handle, uint32_t node_id, uint32_t pdo_id)
{
    channel *c;
    slave *s;
    input **in;
    uint32_t err = lookup(handle, node_id, &c, &s);
    if (err)
        return err;
    for (in = &c->inputs; *in; in = &(*in)->next)
        if ((*in)->node_id == node_id && (*in)->pdo_id == pdo_id) {
            input *gone = *in;
            *in = gone->next;
            free(gone);
            return 0;
        }
    return ERR_PDONOTINSTALLED;
}

uint32_t ZCOMA_GetPDOInputData(uint32_t handle, uint32_t node_id, uint32_t pdo_id, uint8_t *data, uint32_t *len, uint32_t wait)
{
    channel *c;
    slave *s;
    input *in;
    payload *p;
    uint32_t err = lookup(handle, node_id, &c, &s);
    if (err)
        return err;
    if (!(in = find_input(c, node_id, pdo_id)))
        return ERR_PDONOTINSTALLED;
    if (!in->count)
        return ERR_NODATA;
    p = &in->queue[in->head];
    if (p->len > *len)
        return ERR_BUFFERTOOSMALL;
    memcpy(data, p->data, p->len);
    *len = p->len;
    in->head = (in->head + 1) % QUEUE_SIZE;
    in->count--;
    return 0;
}

/* What the master writes to one of the slave's receive PDOs comes back on the transmit PDO. */
uint32_t ZCOMA_SetPDOOutputData(uint32_t handle, uint32_t node_id, uint32_t pdo_id, const uint8_t *data, uint32_t len, uint32_t wait)
{
    channel *c;
    slave *s;
    unsigned k;
    uint32_t err = lookup(handle, node_id, &c, &s);
    if (err)
        return err;
    if (len == 0 || len > 8)
        return ERR_INVALIDPARAM;
    if (!can_send(c))
        return ERR_SENDFAILED;
    bus(c, pdo_id, data, len);
    for (k = 0; k < 4; k++)
        if (pdo_id == 0x200 + 0x100 * k + node_id && s->state == STATE_OPERATIONAL) {
            s->tpdo[k].len = len;
            memcpy(s->tpdo[k].data, data, len);
            slave_send_pdo(c, node_id, pdo_id - 0x80, &s->tpdo[k]);
        }
    return 0;
}

uint32_t ZCOMA_SendRemotePDO(uint32_t handle, uint32_t node_id, uint32_t pdo_id, uint32_t reserved)
{
    channel *c;
    slave *s;
    unsigned k;
    uint32_t err = lookup(handle, node_id, &c, &s);
    if (err)
        return err;
    if (!find_input(c, node_id, pdo_id))
        return ERR_PDONOTINSTALLED;
    if (!can_send(c))
        return ERR_SENDFAILED;
    bus(c, pdo_id, NULL, 0);
    for (k = 0; k < 4; k++)
        if (pdo_id == 0x180 + 0x100 * k + node_id && s->state == STATE_OPERATIONAL && s->tpdo[k].len)
            slave_send_pdo(c, node_id, pdo_id, &s->tpdo[k]);
    return 0;
}

uint32_t ZCOMA_GetEmergencyData(uint32_t handle, uint32_t *node_id, EMDATA *data)
{
    channel *c = find_channel(handle);
    if (!c)
        return ERR_INVALIDHANDLE;
    if (!c->em_count)
        return ERR_NODATA;
    *node_id = c->em_queue[c->em_head].node_id;
    *data = c->em_queue[c->em_head].data;
    c->em_head = (c->em_head + 1) % QUEUE_SIZE;
    c->em_count--;
    return 0;
}

uint32_t ZCOMA_InstallSYNC(uint32_t handle, uint32_t sync_id, uint32_t cycle)
{
    channel *c = find_channel(handle);
    if (!c)
        return ERR_INVALIDHANDLE;
    if (sync_id > 0x7FF || cycle == 0)
        return ERR_INVALIDPARAM;
    if (!can_send(c))
        return ERR_SENDFAILED;
    c->sync_id = sync_id;
    c->sync_cycle = cycle;
    send_sync(c);
    return 0;
}

uint32_t ZCOMA_RemoveSYNC(uint32_t handle, uint32_t sync_id)
{
    channel *c = find_channel(handle);
    if (!c)
        return ERR_INVALIDHANDLE;
    if (!c->sync_cycle || c->sync_id != sync_id)
        return ERR_INVALIDPARAM;
    c->sync_cycle = 0;
    return 0;
}

/* Days from 1970-01-01 to the given date of the proleptic Gregorian calendar. */
static int64_t days_from_civil(int64_t y, unsigned m, unsigned d)
{
    int64_t era;
    unsigned yoe, doy;
    y -= m <= 2;
    era = (y >= 0 ? y : y - 399) / 400;
    yoe = (unsigned)(y - era * 400);
    doy = (153 * (m + (m > 2 ? -3 : 9)) + 2) / 5 + d - 1;
    return era * 146097 + yoe * 365 + yoe / 4 - yoe / 100 + doy - 719468;
}

/* The CANopen TIME object: milliseconds after midnight, then days since 1984-01-01. */
uint32_t ZCOMA_SendTimeStamp(uint32_t handle, const TIMEOFDAY *t)
{
    channel *c = find_channel(handle);
    uint32_t ms;
    uint16_t days;
    uint8_t f[6];
    if (!c)
        return ERR_INVALIDHANDLE;
    if (t->month < 1 || t->month > 12 || t->day < 1 || t->day > 31 || t->hour > 23 || t->minute > 59 || t->second > 59 || t->millisecond > 999)
        return ERR_INVALIDPARAM;
    if (!can_send(c))
        return ERR_SENDFAILED;
    ms = ((t->hour * 60 + t->minute) * 60 + t->second) * 1000 + t->millisecond;
    days = (uint16_t)(days_from_civil(t->year, t->month, t->day) - days_from_civil(1984, 1, 1));
    le32(f, ms);
    f[4] = days & 0xFF;
    f[5] = days >> 8;
    bus(c, 0x100, f, 6);
    return 0;
}

uint32_t ZCOMA_SetEventCallback(uint32_t handle, EVENTCB callback, uint32_t user_data, uint32_t reserved1, uint32_t reserved2)
{
    channel *c = find_channel(handle);
    if (!c)
        return ERR_INVALIDHANDLE;
    c->callback = callback;
    c->user_data = user_data;
    return 0;
}
