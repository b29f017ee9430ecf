/* Stand-in for the two Kernel32 calls the program uses for timed waits
   (QueryPerformanceFrequency/Counter), built as libKernel32.so for Mono. */
#define _POSIX_C_SOURCE 199309L
#include <stdint.h>
#include <time.h>

int64_t QueryPerformanceFrequency(int64_t *freq)
{
    *freq = 1000000000;
    return 1;
}

int64_t QueryPerformanceCounter(int64_t *count)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    *count = (int64_t)t.tv_sec * 1000000000 + t.tv_nsec;
    return 1;
}
