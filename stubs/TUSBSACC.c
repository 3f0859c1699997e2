/* Stand-in for the measuring unit and its driver DLL (TUSBSACC.DLL), not the real driver.
   It plays one unit, ID 0, whose sensor reads the file that TUSBSACC_SIGNAL names (one integer
   a line, from the top again after the last line; 0 without it), one sample per set period. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <time.h>

static int opened, status;             /* status: 0 stopped, 1 waiting for trigger, 2 sampling */
static double period_us = 480;
static int gain = 1, trtype, level, pre_len, total_len, prev;
static int *signal, signal_len;
static int16_t *ring, *mem;            /* ring: the last pre_len samples before the trigger */
static long taken, mem_len, mem_read;
static struct timespec start;

static double now_us(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (t.tv_sec - start.tv_sec) * 1e6 + (t.tv_nsec - start.tv_nsec) / 1e3;
}

static void store(int16_t s)
{
    mem[mem_len++] = s;
    if (mem_len == total_len) status = 0;
}

static void trigger(void)
{
    long n = taken < pre_len ? taken : pre_len, i;
    status = 2;
    for (i = taken - n; i < taken && status; i++) store(ring[i % pre_len]);
}

/* Takes the samples due since Sampling_Start. */
static void take_due(void)
{
    long due = (long)(now_us() / period_us);
    while (status && taken < due) {
        long v = signal_len ? (long)signal[taken % signal_len] * gain : 0;
        int16_t s = v > INT16_MAX ? INT16_MAX : v < INT16_MIN ? INT16_MIN : (int16_t)v;
        if (status == 1) {
            if ((trtype == 1 && s > level) || (trtype == 2 && s < level) ||
                (trtype == 3 && abs(s) > level) ||
                (trtype == 4 && taken > 0 && prev < level && level <= s) ||
                (trtype == 5 && taken > 0 && prev > level && level >= s))
                trigger();
            else if (pre_len)
                ring[taken % pre_len] = s;
        }
        if (status == 2) store(s);
        prev = s;
        taken++;
    }
}

/* Every call but Open and Close on a unit that is not open gives 7. */
static int ready(int16_t id)
{
    if (id != 0 || !opened) return 0;
    take_due();
    return 1;
}

int16_t Tusbs01acc_Device_Open(int16_t id)
{
    if (id != 0) return 6;
    if (opened) return 3;
    opened = 1;
    status = 0;
    period_us = 480;
    gain = 1;
    return 0;
}

void Tusbs01acc_Device_Close(int16_t id)
{
    if (id == 0) opened = 0;
}

int16_t Tusbs01acc_Timer_Set(int16_t id, uint8_t n, int32_t m)
{
    if (!ready(id)) return 7;
    if (n > 4 || m < 1) return 8;
    period_us = m;
    while (n--) period_us *= 10;
    return 0;
}

int16_t Tusbs01acc_Input_Set(int16_t id, uint8_t hpf, uint8_t range)
{
    if (!ready(id)) return 7;
    if (hpf > 2 || range > 2) return 8;
    gain = range == 0 ? 1 : range == 1 ? 10 : 100;
    return 0;
}

int16_t Tusbs01acc_Sampling_Start(int16_t id, uint8_t tr_type, int16_t tr_level, int32_t pre,
                                  int32_t total)
{
    const char *path = getenv("TUSBSACC_SIGNAL");
    FILE *f;
    int v;
    if (!ready(id)) return 7;
    if (tr_type > 5 || total < 1 || pre < 0 || pre > total) return 8;
    trtype = tr_type;
    level = tr_level;
    pre_len = pre;
    total_len = total;
    free(ring);
    free(mem);
    ring = malloc(sizeof *ring * (pre ? pre : 1));
    mem = malloc(sizeof *mem * total);
    signal_len = 0;
    if (path && (f = fopen(path, "r"))) {
        while (fscanf(f, "%d", &v) == 1) {
            signal = realloc(signal, sizeof *signal * (signal_len + 1));
            signal[signal_len++] = v;
        }
        fclose(f);
    }
    taken = mem_len = mem_read = 0;
    status = 1;
    clock_gettime(CLOCK_MONOTONIC, &start);
    return 0;
}

int16_t Tusbs01acc_Sampling_Trigger(int16_t id)
{
    if (!ready(id)) return 7;
    if (status == 1) trigger();
    return 0;
}

int16_t Tusbs01acc_Status_Read(int16_t id, uint8_t *st, uint8_t *ovf, int32_t *leng)
{
    if (!ready(id)) return 7;
    *st = status;
    *ovf = 0;
    *leng = mem_len - mem_read;
    return 0;
}

int16_t Tusbs01acc_Memory_Read(int16_t id, int16_t *data, int32_t *leng)
{
    long n = 0;
    if (!ready(id)) return 7;
    while (n < *leng && mem_read < mem_len) data[n++] = mem[mem_read++];
    *leng = n;
    return 0;
}

int16_t Tusbs01acc_Sampling_Stop(int16_t id)
{
    if (!ready(id)) return 7;
    status = 0;
    return 0;
}
