/*
 * Stand-in for RtCtrlAPI.dll, the control API of the HMI runtime (a device). Built as
 * libRtCtrlAPI.so, the name Mono loads for "RtCtrlAPI.dll". InitRuntimeAPI reads the runtime's
 * state from the settings file that the environment setting RTCTRLAPI_SETTINGS names, one entry a
 * line ('#' starts a comment):
 *     port <port the runtime answers on>
 *     start_state <0 starting, 1 online, 2 offline, 3 transfer mode, 4 ending, 5 not active>
 *     screens <screen number> ...
 *     screen <the screen shown>
 *     screen_state <0 full screen, 1 window, 2 minimized> <x> <y> <width> <height>
 *     file, comment, created, updated, downloaded, hmi_editor, control_editor, person <text>
 * (the project information). The state lives in memory until CleanupRuntimeAPI: Set calls change
 * what later Get calls return, and StopRuntime leaves the runtime ending. Text is UTF-8 in the
 * file and UTF-16 in the calls.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define EXPORT __attribute__((visibility("default")))

enum { E_INVALID_PARAMETER = -2, E_SUCCESS = 0, E_INVALID_HANDLE = 2 };
enum { HANDLE = 1, MAX_SCREENS = 256, ENDING = 4 };

/* The project information fields, in the order of GetProjctInformation, with their sizes. */
static const char *fields[] = { "file", "comment", "created", "updated", "downloaded", "hmi_editor", "control_editor", "person" };
static const int sizes[] = { 257, 62, 18, 18, 18, 32, 32, 31 };

static struct {
	int initialized, handle, port, start_state, screen, screen_count, screens[MAX_SCREENS];
	int state, x, y, width, height;
	char info[8][257];
} rt;

EXPORT int InitRuntimeAPI(void)
{
	const char *path = getenv("RTCTRLAPI_SETTINGS");
	char line[512], key[32];
	int i, n;
	FILE *f;
	memset(&rt, 0, sizeof rt);
	if (path == NULL || (f = fopen(path, "r")) == NULL)
		return 0;
	while (fgets(line, sizeof line, f)) {
		line[strcspn(line, "\r\n")] = '\0';
		if (sscanf(line, "%31s %n", key, &n) != 1 || key[0] == '#')
			continue;
		if (strcmp(key, "port") == 0)
			sscanf(line + n, "%d", &rt.port);
		else if (strcmp(key, "start_state") == 0)
			sscanf(line + n, "%d", &rt.start_state);
		else if (strcmp(key, "screen") == 0)
			sscanf(line + n, "%d", &rt.screen);
		else if (strcmp(key, "screen_state") == 0)
			sscanf(line + n, "%d %d %d %d %d", &rt.state, &rt.x, &rt.y, &rt.width, &rt.height);
		else if (strcmp(key, "screens") == 0) {
			char *p = line + n, *end;
			for (long v = strtol(p, &end, 10); end != p && rt.screen_count < MAX_SCREENS; v = strtol(p, &end, 10)) {
				rt.screens[rt.screen_count++] = (int)v;
				p = end;
			}
		} else
			for (i = 0; i < 8; i++)
				if (strcmp(key, fields[i]) == 0)
					snprintf(rt.info[i], sizeof rt.info[i], "%s", line + n);
	}
	fclose(f);
	return rt.initialized = 1;
}

EXPORT int CleanupRuntimeAPI(void)
{
	rt.initialized = rt.handle = 0;
	return 1;
}

/* A handle only for the port the runtime answers on. */
EXPORT int GetRuntimeHandle(int port)
{
	if (!rt.initialized || port != rt.port)
		return 0;
	return rt.handle = HANDLE;
}

#define CHECK(h) if ((h) == 0 || (h) != rt.handle) return E_INVALID_HANDLE

EXPORT int GetRuntimeStartState(int h, int *state)
{
	CHECK(h);
	*state = rt.start_state;
	return E_SUCCESS;
}

EXPORT int GetDisplayScreenNumber(int h, int *screen)
{
	CHECK(h);
	*screen = rt.screen;
	return E_SUCCESS;
}

EXPORT int SetDisplayScreenNumber(int h, int screen)
{
	int i;
	CHECK(h);
	for (i = 0; i < rt.screen_count; i++)
		if (rt.screens[i] == screen) {
			rt.screen = screen;
			return E_SUCCESS;
		}
	return E_INVALID_PARAMETER;
}

EXPORT int GetEnumScreenNumberCount(int h, int *count)
{
	CHECK(h);
	*count = rt.screen_count;
	return E_SUCCESS;
}

EXPORT int EnumScreenNumber(int h, int count, int *screens)
{
	int i;
	CHECK(h);
	if (count <= 0)
		return E_INVALID_PARAMETER;
	for (i = 0; i < count && i < rt.screen_count; i++)
		screens[i] = rt.screens[i];
	return E_SUCCESS;
}

EXPORT int GetScreenState(int h, int *state)
{
	CHECK(h);
	*state = rt.state;
	return E_SUCCESS;
}

EXPORT int SetScreenState(int h, int state, int x, int y, int width, int height)
{
	CHECK(h);
	if (state < 0 || state > 2)
		return E_INVALID_PARAMETER;
	rt.state = state;
	rt.x = x;
	rt.y = y;
	rt.width = width;
	rt.height = height;
	return E_SUCCESS;
}

/* UTF-8 into a UTF-16 buffer of size characters (the Basic Multilingual Plane). */
static void widen(uint16_t *out, int size, const char *s)
{
	const unsigned char *p = (const unsigned char *)s;
	int n = 0;
	while (*p && n + 1 < size) {
		if (*p < 0x80)
			out[n++] = *p++;
		else if ((*p & 0xE0) == 0xC0 && p[1])
			out[n++] = (uint16_t)((p[0] & 0x1F) << 6 | (p[1] & 0x3F)), p += 2;
		else if ((*p & 0xF0) == 0xE0 && p[1] && p[2])
			out[n++] = (uint16_t)((p[0] & 0x0F) << 12 | (p[1] & 0x3F) << 6 | (p[2] & 0x3F)), p += 3;
		else
			out[n++] = '?', p++;
	}
	out[n] = 0;
}

EXPORT int GetProjctInformation(int h, uint16_t *file, uint16_t *comment, uint16_t *created, uint16_t *updated,
	uint16_t *downloaded, uint16_t *hmi_editor, uint16_t *control_editor, uint16_t *person)
{
	uint16_t *out[] = { file, comment, created, updated, downloaded, hmi_editor, control_editor, person };
	int i;
	CHECK(h);
	for (i = 0; i < 8; i++)
		widen(out[i], sizes[i], rt.info[i]);
	return E_SUCCESS;
}

EXPORT int StopRuntime(int h, int mode)
{
	CHECK(h);
	rt.start_state = ENDING;
	return E_SUCCESS;
}
