/* Stand-in for the few Windows KERNEL32 functions the program declares
   (Declare ... Lib "KERNEL32"); Mono loads this as libKERNEL32.so. */
#include <stdint.h>
#include <time.h>

static uint64_t now_ns(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (uint64_t)ts.tv_sec * 1000000000u + (uint64_t)ts.tv_nsec;
}

uint32_t GetTickCount(void) { return (uint32_t)(now_ns() / 1000000u); }

void Sleep(uint32_t ms)
{
    struct timespec ts = { ms / 1000, (long)(ms % 1000) * 1000000L };
    nanosleep(&ts, 0);
}

int QueryPerformanceCounter(int64_t *count) { *count = (int64_t)now_ns(); return 1; }

int QueryPerformanceFrequency(int64_t *freq) { *freq = 1000000000; return 1; }
