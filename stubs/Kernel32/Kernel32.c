/*
 * Stand-in for the system clock calls of Windows' Kernel32.dll, which Config declares and which
 * this machine lacks. The start and test commands map Kernel32.dll to this library in Mono's
 * ~/.mono/config.
 * SetSystemTime never changes this machine's clock: it records the SYSTEMTIME it is given (UTC),
 * field by field, as a line of $HOME/SetSystemTime.txt. GetSystemTime fills in the UTC time now.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <sys/time.h>
#include <time.h>

typedef struct {
  uint16_t wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds;
} SYSTEMTIME;

uint32_t SetSystemTime(const SYSTEMTIME *st) {
  char path[4096];
  snprintf(path, sizeof path, "%s/SetSystemTime.txt", getenv("HOME") ? getenv("HOME") : ".");
  FILE *record = fopen(path, "a");
  if (!record) return 0;
  fprintf(record, "wYear=%u wMonth=%u wDayOfWeek=%u wDay=%u wHour=%u wMinute=%u wSecond=%u wMilliseconds=%u\n",
          st->wYear, st->wMonth, st->wDayOfWeek, st->wDay, st->wHour, st->wMinute, st->wSecond, st->wMilliseconds);
  fclose(record);
  return 1;
}

uint32_t GetSystemTime(SYSTEMTIME *st) {
  struct timeval now;
  struct tm utc;
  gettimeofday(&now, NULL);
  gmtime_r(&now.tv_sec, &utc);
  st->wYear = utc.tm_year + 1900;
  st->wMonth = utc.tm_mon + 1;
  st->wDayOfWeek = utc.tm_wday;
  st->wDay = utc.tm_mday;
  st->wHour = utc.tm_hour;
  st->wMinute = utc.tm_min;
  st->wSecond = utc.tm_sec;
  st->wMilliseconds = now.tv_usec / 1000;
  return 1;
}
