/* Stands in for the camera SDK IPPlugin.dll: a plain device and renderer, no video; it reports to the window as the SDK does. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <netdb.h>
#include <poll.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/socket.h>
#include <time.h>
#include <unistd.h>
#include "bridge.h"

#define MAXCH 128
#define WIDTH 320
#define HEIGHT 240
#define BOX 64
#define BMP_SIZE (54 + WIDTH * HEIGHT * 3)

#define WM_FETCH_CONNECTING (1024 + 201)
#define WM_FETCH_CONNECTED (1024 + 202)
#define WM_FETCH_CONNECT_ERROR (1024 + 204)
#define WM_FETCH_REC_BEGIN (1024 + 206)
#define WM_FETCH_REC_END (1024 + 207)
#define WM_FETCH_NEWIMAGE (1024 + 210)
#define WM_FETCH_DO_HIGH (1024 + 222)
#define WM_FETCH_DO_LOW (1024 + 223)

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int top_wnd;
static struct channel {
	int wnd;        /* the window that gets this channel's messages */
	int gen;        /* raised by every connect and disconnect: a worker of an older one stops */
	int connected;
	FILE *rec;
} ch[MAXCH];

struct worker {
	int id, gen, wnd, port;
	char host[256];
};

/* Whether anything answers a TCP connect at host:port within 3 seconds. */
static int answers(const char *host, int port)
{
	struct addrinfo hints = { .ai_family = AF_UNSPEC, .ai_socktype = SOCK_STREAM }, *ai;
	struct pollfd p;
	char service[16];
	int err = -1, r;
	socklen_t len = sizeof err;

	snprintf(service, sizeof service, "%d", port);
	if (getaddrinfo(host, service, &hints, &ai))
		return 0;
	p.fd = socket(ai->ai_family, SOCK_STREAM, 0);
	if (p.fd >= 0) {
		fcntl(p.fd, F_SETFL, O_NONBLOCK);
		if (connect(p.fd, ai->ai_addr, ai->ai_addrlen) == 0) {
			err = 0;
		} else if (errno == EINPROGRESS) {
			p.events = POLLOUT;
			do
				r = poll(&p, 1, 3000);
			while (r < 0 && errno == EINTR);
			if (r == 1)
				getsockopt(p.fd, SOL_SOCKET, SO_ERROR, &err, &len);
		}
		close(p.fd);
	}
	freeaddrinfo(ai);
	return err == 0;
}

static int current(struct worker *w)
{
	int same;

	pthread_mutex_lock(&lock);
	same = ch[w->id].gen == w->gen;
	pthread_mutex_unlock(&lock);
	return same;
}

/* Connects in the background, then sends a new-image notice every second until disconnected. */
static void *connect_worker(void *arg)
{
	struct worker *w = arg;
	int ok;

	bridge_post(w->wnd, WM_FETCH_CONNECTING, w->id, 0);
	ok = answers(w->host, w->port);
	pthread_mutex_lock(&lock);
	if (ch[w->id].gen == w->gen)
		ch[w->id].connected = ok;
	else
		ok = -1;
	pthread_mutex_unlock(&lock);
	if (ok >= 0)
		bridge_post(w->wnd, ok ? WM_FETCH_CONNECTED : WM_FETCH_CONNECT_ERROR, w->id, 0);
	while (ok == 1) {
		sleep(1);
		if (!current(w))
			break;
		bridge_post(w->wnd, WM_FETCH_NEWIMAGE, w->id, 0);
	}
	free(w);
	return NULL;
}

static int valid(int id)
{
	return id >= 0 && id < MAXCH;
}

int VInitial(int hTopWnd, int dwMaxCH, int lpf, int dwType)
{
	top_wnd = hTopWnd;
	return 1;
}

int VConnect(int dwID, int hDisplay, const char *strServerType, const char *strIP, int dwPort, int dwRtspPort,
	     const char *strUsername, const char *strPassword, int dwVideoInput, int dwVSize, int dwQuality,
	     int dwProtocol, int bAudio, int bRecAudio, int dwDisplayPeriod, int dwDeblocking, int hShowWnd,
	     int PreAlarm, int dwStream, int dwSubStream)
{
	struct worker *w;
	pthread_t t;

	if (!valid(dwID) || !strIP)
		return 0;
	w = calloc(1, sizeof *w);
	w->id = dwID;
	w->port = dwPort;
	w->wnd = hShowWnd ? hShowWnd : top_wnd;
	/* The address may carry a stream path ("ip/cgi/..."): only the host is dialled. */
	snprintf(w->host, sizeof w->host, "%.*s", (int)strcspn(strIP, "/"), strIP);
	pthread_mutex_lock(&lock);
	w->gen = ++ch[dwID].gen;
	ch[dwID].wnd = w->wnd;
	ch[dwID].connected = 0;
	pthread_mutex_unlock(&lock);
	if (pthread_create(&t, NULL, connect_worker, w)) {
		free(w);
		return 0;
	}
	pthread_detach(t);
	return 1;
}

void VEndRecord(int dwID)
{
	FILE *rec;
	int wnd;

	if (!valid(dwID))
		return;
	pthread_mutex_lock(&lock);
	rec = ch[dwID].rec;
	ch[dwID].rec = NULL;
	wnd = ch[dwID].wnd;
	pthread_mutex_unlock(&lock);
	if (rec) {
		fclose(rec);
		bridge_post(wnd, WM_FETCH_REC_END, dwID, 0);
	}
}

/* Disconnecting ends the channel's recording too. */
void VDisconnect(int dwID)
{
	if (!valid(dwID))
		return;
	pthread_mutex_lock(&lock);
	ch[dwID].gen++;
	ch[dwID].connected = 0;
	pthread_mutex_unlock(&lock);
	VEndRecord(dwID);
}

void VDisconnectAll(void)
{
	int i;

	for (i = 0; i < MAXCH; i++)
		VDisconnect(i);
}

void VRelease(void)
{
	VDisconnectAll();
	top_wnd = 0;
}

/* Display, decoding and sound options of the renderer: with no video there is nothing to change. */
void VRecOnly(int dwID, int decFlag) {}
void VIframeOnly(int dwID, int enbFlag) {}
void VShowFPS(int dwID, int decFlag) {}
void VShowBitrate(int dwID, int decFlag) {}
void VSetAudioVolume(int dwCamID, int dwVol) {}

/* Records the connected channel into the named file (a Windows path); a running recording is closed first. */
int VBeginRecord(int dwID, const char *szFullFileName, int dwQuality, int dwMode, int dwMaxFPS, int dwCodec)
{
	char path[PATH_MAX];
	char *c;
	FILE *old, *rec = NULL;
	int wnd;

	if (!valid(dwID) || !szFullFileName)
		return 0;
	snprintf(path, sizeof path, "%s", szFullFileName);
	for (c = path; *c; c++)
		if (*c == '\\')
			*c = '/';
	pthread_mutex_lock(&lock);
	old = ch[dwID].rec;
	if (ch[dwID].connected)
		rec = fopen(path, "wb");
	if (rec)
		ch[dwID].rec = rec;
	wnd = ch[dwID].wnd;
	pthread_mutex_unlock(&lock);
	if (!rec)
		return 0;
	if (old)
		fclose(old);
	bridge_post(wnd, WM_FETCH_REC_BEGIN, dwID, 0);
	return 1;
}

void VGetResolution(int dwCamID, int *dwWidth, int *dwHeight)
{
	*dwWidth = WIDTH;
	*dwHeight = HEIGHT;
}

static void put32(unsigned char *p, unsigned v)
{
	p[0] = v;
	p[1] = v >> 8;
	p[2] = v >> 16;
	p[3] = v >> 24;
}

/* One 24-bit BMP frame: a white box on dark blue that moves during the first half of each minute. */
static void frame(unsigned char *bmp)
{
	struct timespec now;
	long ms;
	int x, y, bx, by = (HEIGHT - BOX) / 2;
	unsigned char *p = bmp + 54;

	clock_gettime(CLOCK_REALTIME, &now);
	ms = now.tv_sec % 60 * 1000 + now.tv_nsec / 1000000;
	bx = ms < 30000 ? ms * 32 / 1000 % (WIDTH - BOX) : 0;
	memset(bmp, 0, 54);
	bmp[0] = 'B';
	bmp[1] = 'M';
	put32(bmp + 2, BMP_SIZE);
	put32(bmp + 10, 54);
	put32(bmp + 14, 40);
	put32(bmp + 18, WIDTH);
	put32(bmp + 22, HEIGHT);
	bmp[26] = 1;
	bmp[28] = 24;
	put32(bmp + 34, WIDTH * HEIGHT * 3);
	for (y = HEIGHT - 1; y >= 0; y--)
		for (x = 0; x < WIDTH; x++, p += 3) {
			int in = x >= bx && x < bx + BOX && y >= by && y < by + BOX;
			p[0] = in ? 255 : 96;
			p[1] = in ? 255 : 32;
			p[2] = in ? 255 : 16;
		}
}

/* lpBuffer is the low half of an address from VarPtr (msvbvm60 beside this library) on 64-bit. */
static unsigned char *whole_address(int lpBuffer)
{
	static void *(*lookup)(int);
	Dl_info info;
	char path[PATH_MAX + 16];
	void *lib;

	if (sizeof(void *) == 4)
		return (unsigned char *)(long)lpBuffer;
	if (!lookup && dladdr((void *)whole_address, &info) && realpath(info.dli_fname, path)) {
		strcpy(strrchr(path, '/') + 1, "libmsvbvm60.so");
		lib = dlopen(path, RTLD_LAZY);
		if (lib)
			lookup = (void *(*)(int))dlsym(lib, "VarPtrAddress");
	}
	return lookup ? lookup(lpBuffer) : NULL;
}

/* Writes the latest frame of a connected camera, BMP-encoded, into the caller's buffer; *lpdwSize is its size in and out. */
int VGetSnapShot(int dwCamID, int lpBuffer, int *lpdwSize)
{
	unsigned char *buffer = whole_address(lpBuffer);
	int size = *lpdwSize, connected;

	pthread_mutex_lock(&lock);
	connected = valid(dwCamID) && ch[dwCamID].connected;
	pthread_mutex_unlock(&lock);
	*lpdwSize = BMP_SIZE;
	if (!connected || !buffer || size < BMP_SIZE)
		return 0;
	frame(buffer);
	return 1;
}

/* Info 1003 and 1004 are the numbers of digital inputs and outputs. */
long VGetDeviceInfo(int dwCamID, int dwID, int iIndex, char *lpszValue)
{
	if (dwID != 1003 && dwID != 1004)
		return 0;
	strcpy(lpszValue, "2");
	return 1;
}

/* Sets digital output dwDoIndex (0-based) and reports its level; the window's lParam counts outputs from 1. */
void VSetDo(int dwCamID, int dwDoIndex, int dwDoLevel)
{
	int wnd, connected;

	if (!valid(dwCamID))
		return;
	pthread_mutex_lock(&lock);
	wnd = ch[dwCamID].wnd;
	connected = ch[dwCamID].connected;
	pthread_mutex_unlock(&lock);
	if (connected)
		bridge_post(wnd, dwDoLevel ? WM_FETCH_DO_HIGH : WM_FETCH_DO_LOW, dwCamID, dwDoIndex + 1);
}
