/* Stand-in for the two kernel32.dll timing calls the program makes (QueryPerformanceCounter and
   QueryPerformanceFrequency), which Mono on Linux lacks: a monotonic clock in nanoseconds. */
#include <stdint.h>
#include <time.h>

int QueryPerformanceFrequency(int64_t *frequency) { *frequency = 1000000000LL; return 1; }

int QueryPerformanceCounter(int64_t *count) {
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    *count = (int64_t)ts.tv_sec * 1000000000LL + ts.tv_nsec;
    return 1;
}
