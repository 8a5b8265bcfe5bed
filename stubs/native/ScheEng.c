/* Stands in for the schedule engine ScheEng.dll: runs the jobs of the .sch file frmConfig writes and posts record begin/end to the window. */
#define _GNU_SOURCE
#include <ctype.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>
#include "bridge.h"

#define CAMERAS 64
#define SLOTS (7 * 48)

/* One job: half-hour slots of the week (Sunday 00:00 first), dated periods, record mode and cameras. */
struct job {
	unsigned char weekly[SLOTS];
	int periods;
	time_t *begin, *end;
	int mode;
	unsigned cameras[4];
};

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t wake = PTHREAD_COND_INITIALIZER;
static pthread_t engine;
static int running, stopping;
static int wnd, id_begin, id_end;
static int njobs;
static struct job *jobs;

/* Value of key in [section] of an INI text (names case-insensitive), or "" */
static void ini_get(const char *text, const char *section, const char *key, char *value, size_t size)
{
	const char *line = text, *next, *eq;
	int in = 0;
	size_t n;

	*value = 0;
	for (; *line; line = next) {
		next = line + strcspn(line, "\n");
		n = next - line;
		if (*next)
			next++;
		while (n && isspace((unsigned char)line[n - 1]))
			n--;
		while (n && isspace((unsigned char)*line))
			line++, n--;
		if (n && *line == '[') {
			in = n == strlen(section) + 2 && line[n - 1] == ']' && !strncasecmp(line + 1, section, n - 2);
		} else if (in && (eq = memchr(line, '=', n))) {
			size_t k = eq - line;
			while (k && isspace((unsigned char)line[k - 1]))
				k--;
			if (k == strlen(key) && !strncasecmp(line, key, k)) {
				eq++;
				while (eq < line + n && isspace((unsigned char)*eq))
					eq++;
				n = line + n - eq;
				if (n >= size)
					n = size - 1;
				memcpy(value, eq, n);
				value[n] = 0;
				return;
			}
		}
	}
}

static int hex(const char *s, int len)
{
	char part[8];

	snprintf(part, sizeof part, "%.*s", len, s);
	return (int)strtol(part, NULL, 16);
}

/* "yyyyMMddHHmm" in hex fields (4, 2, 2, 2, 2 digits) as local time */
static time_t when(const char *s)
{
	struct tm tm = { 0 };

	tm.tm_year = hex(s, 4) - 1900;
	tm.tm_mon = hex(s + 4, 2) - 1;
	tm.tm_mday = hex(s + 6, 2);
	tm.tm_hour = hex(s + 8, 2);
	tm.tm_min = hex(s + 10, 2);
	tm.tm_isdst = -1;
	return mktime(&tm);
}

static void read_job(const char *text, int i, struct job *job)
{
	char section[32], key[32], value[1024];
	int k, z;

	snprintf(section, sizeof section, "schedule_%d", i);
	ini_get(text, section, "weekly", value, sizeof value);
	for (k = 0; k < SLOTS && (size_t)(k / 8 * 2 + 2) <= strlen(value); k++)
		job->weekly[k] = hex(value + k / 8 * 2, 2) >> (k % 8) & 1;
	ini_get(text, section, "rec_mode", value, sizeof value);
	job->mode = atoi(value);
	for (z = 0; z < 4; z++) {
		snprintf(key, sizeof key, "cameras%d", z + 1);
		ini_get(text, section, key, value, sizeof value);
		job->cameras[z] = strtoul(value, NULL, 10);
	}
	ini_get(text, section, "period_count", value, sizeof value);
	z = atoi(value);
	job->begin = calloc(z > 0 ? z : 1, sizeof(time_t));
	job->end = calloc(z > 0 ? z : 1, sizeof(time_t));
	for (k = 0; k < z; k++) {
		snprintf(key, sizeof key, "period_%d", k);
		ini_get(text, section, key, value, sizeof value);
		if (strlen(value) < 24)
			break;
		job->begin[job->periods] = when(value);
		job->end[job->periods++] = when(value + 12);
	}
}

/* Record mode of the job that has the camera now, or -1 */
static int mode_now(int camera, time_t now)
{
	struct tm tm;
	int j, p, slot;

	localtime_r(&now, &tm);
	slot = tm.tm_wday * 48 + tm.tm_hour * 2 + tm.tm_min / 30;
	for (j = 0; j < njobs; j++) {
		if (!(jobs[j].cameras[camera / 16] >> (camera % 16) & 1))
			continue;
		if (jobs[j].weekly[slot])
			return jobs[j].mode;
		for (p = 0; p < jobs[j].periods; p++)
			if (now >= jobs[j].begin[p] && now < jobs[j].end[p])
				return jobs[j].mode;
	}
	return -1;
}

/* Once a second: where a camera's schedule begins or ends, post begin/end (wParam = mode, lParam = camera). */
static void *run(void *arg)
{
	int state[CAMERAS], c, m;
	struct timespec until;

	for (c = 0; c < CAMERAS; c++)
		state[c] = -1;
	pthread_mutex_lock(&lock);
	while (!stopping) {
		pthread_mutex_unlock(&lock);
		clock_gettime(CLOCK_REALTIME, &until);
		for (c = 0; c < CAMERAS; c++) {
			m = mode_now(c, until.tv_sec);
			if (m == state[c])
				continue;
			if (state[c] >= 0)
				bridge_post(wnd, id_end, state[c], c);
			if (m >= 0)
				bridge_post(wnd, id_begin, m, c);
			state[c] = m;
		}
		pthread_mutex_lock(&lock);
		clock_gettime(CLOCK_REALTIME, &until);
		until.tv_sec++;
		until.tv_nsec = 10000000;
		if (!stopping)
			pthread_cond_timedwait(&wake, &lock, &until);
	}
	pthread_mutex_unlock(&lock);
	return NULL;
}

void SScheduleStop(void)
{
	int j;

	pthread_mutex_lock(&lock);
	if (!running) {
		pthread_mutex_unlock(&lock);
		return;
	}
	stopping = 1;
	pthread_cond_signal(&wake);
	pthread_mutex_unlock(&lock);
	pthread_join(engine, NULL);
	running = stopping = 0;
	for (j = 0; j < njobs; j++) {
		free(jobs[j].begin);
		free(jobs[j].end);
	}
	free(jobs);
	jobs = NULL;
	njobs = 0;
}

/* SchName is a Windows path (its backslashes may be doubled). The network ids and the error code are not used. */
int SScheduleStart(int hWndNotify, int stMessageIDRecBegin, int stMessageIDRecEnd, int stMessageIDNetworkBegin,
		   int stMessageIDNetworkEnd, int lpdwErrorCode, const char *SchName)
{
	char path[4096], value[32], *o, *text;
	const char *s;
	FILE *f;
	long size;
	int i;

	SScheduleStop();
	for (s = SchName, o = path; *s && o < path + sizeof path - 1; s++)
		if (*s != '\\' && *s != '/')
			*o++ = *s;
		else if (o == path || o[-1] != '/')
			*o++ = '/';
	*o = 0;
	f = fopen(path, "rb");
	if (!f)
		return 0;
	fseek(f, 0, SEEK_END);
	size = ftell(f);
	rewind(f);
	text = calloc(1, size + 1);
	size = fread(text, 1, size, f);
	fclose(f);

	ini_get(text, "schedules", "count", value, sizeof value);
	njobs = atoi(value) > 0 ? atoi(value) : 0;
	jobs = calloc(njobs ? njobs : 1, sizeof *jobs);
	for (i = 0; i < njobs; i++)
		read_job(text, i, &jobs[i]);
	free(text);

	wnd = hWndNotify;
	id_begin = stMessageIDRecBegin;
	id_end = stMessageIDRecEnd;
	running = !pthread_create(&engine, NULL, run, NULL);
	return running;
}
