/*
 * Stand-in for ProEasy.dll, the API of the server that commands the HMI panels and PLCs (nodes).
 * Built as libProEasy.so, the name Mono loads for "ProEasy.dll". It is one server, whatever
 * server handle a call names. Its state:
 *  - the folder that the environment setting PROEASY_STUB_DIR names (default: the current folder).
 *    A node's folder <dir>/<node>/ is its CF (and SD) card, and holds its backup data as files
 *    backup_<data type>_<number>.csv;
 *  - device and symbol slots per node, in memory: what is written is read back, and a slot never
 *    written reads as zero;
 *  - the network project, a text file that EasyLoadNetworkProject loads, one entry a line
 *    ('#' starts a comment):
 *        title <text>
 *        node <name> <node type> <IP address> <local number>
 *        machine <name> <driver DLL name>          (a machine of the node above it)
 * Strings are UTF-8 (Mono's "Ansi") where the declaration names no CharSet.
 */
#include <dirent.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <sys/statvfs.h>
#include <time.h>

#define EXPORT __attribute__((visibility("default")))

enum { EASY_OK, EASY_ERR_EMPTY_NAME, EASY_ERR_NOT_FOUND, EASY_ERR_PROJECT, EASY_ERR_PARAMETER };

static const char *messages[] = {
	"Success.",
	"A node, device, file or folder name is empty.",
	"The file or folder is not found.",
	"The file is not a network project.",
	"A parameter is out of range.",
};

#define NAME_SIZE 66
#define MAX_NODES 64
#define MAX_MACHINES 32

typedef struct { char name[NAME_SIZE]; char dll[NAME_SIZE]; } Machine;
typedef struct {
	char name[NAME_SIZE];
	unsigned type, local;
	uint32_t ip;
	int machine_count;
	Machine machines[MAX_MACHINES];
} Node;
typedef struct {
	char path[522], title[512];
	int node_count;
	Node nodes[MAX_NODES];
} Project;

static Project project;

static int empty(const char *s) { return s == NULL || *s == '\0'; }

/* ---- device and symbol slots ---- */

typedef struct Slot { struct Slot *next; char *node, *name; size_t size; unsigned char *data; } Slot;
static Slot *slots;

static Slot *find_slot(const char *node, const char *name, int create)
{
	Slot *s;
	for (s = slots; s; s = s->next)
		if (strcmp(s->node, node) == 0 && strcmp(s->name, name) == 0)
			return s;
	if (!create)
		return NULL;
	s = calloc(1, sizeof *s);
	s->node = strdup(node);
	s->name = strdup(name);
	s->next = slots;
	return slots = s;
}

static int write_slot(const char *node, const char *name, const void *data, int size)
{
	Slot *s;
	if (empty(node) || empty(name))
		return EASY_ERR_EMPTY_NAME;
	if (data == NULL || size <= 0)
		return EASY_ERR_PARAMETER;
	s = find_slot(node, name, 1);
	if (s->size < (size_t)size) {
		s->data = realloc(s->data, size);
		memset(s->data + s->size, 0, size - s->size);
		s->size = size;
	}
	memcpy(s->data, data, size);
	return EASY_OK;
}

static int read_slot(const char *node, const char *name, void *data, int size)
{
	Slot *s;
	if (empty(node) || empty(name))
		return EASY_ERR_EMPTY_NAME;
	if (data == NULL || size <= 0)
		return EASY_ERR_PARAMETER;
	memset(data, 0, size);
	if ((s = find_slot(node, name, 0)) != NULL)
		memcpy(data, s->data, s->size < (size_t)size ? s->size : (size_t)size);
	return EASY_OK;
}

/* A string slot holds n bytes: the text, cut at n and padded with zeros. */
static int write_str(const char *node, const char *name, const char *text, short n)
{
	char *buf;
	int ret;
	if (text == NULL || n <= 0)
		return EASY_ERR_PARAMETER;
	buf = calloc(n, 1);
	strncpy(buf, text, n);
	ret = write_slot(node, name, buf, n);
	free(buf);
	return ret;
}

/* The plain, direct (D), server-handle (M) and direct server-handle (DM) forms write alike. */
#define TYPED(kind, type) \
EXPORT int ReadDevice##kind(const char *node, const char *dev, type *buf, short n) { return read_slot(node, dev, buf, n * (int)sizeof(type)); } \
EXPORT int WriteDevice##kind(const char *node, const char *dev, const type *buf, short n) { return write_slot(node, dev, buf, n * (int)sizeof(type)); } \
EXPORT int WriteDevice##kind##D(const char *node, const char *dev, const type *buf, short n) { return write_slot(node, dev, buf, n * (int)sizeof(type)); } \
EXPORT int WriteDevice##kind##M(void *server, const char *node, const char *dev, const type *buf, short n) { return write_slot(node, dev, buf, n * (int)sizeof(type)); } \
EXPORT int WriteDevice##kind##DM(void *server, const char *node, const char *dev, const type *buf, short n) { return write_slot(node, dev, buf, n * (int)sizeof(type)); }

TYPED(Bit, short)
TYPED(16, short)
TYPED(32, int)
TYPED(Float, float)
TYPED(Double, double)

/* The builder holds n characters and the closing zero. */
EXPORT int ReadDeviceStr(const char *node, const char *dev, char *buf, short n)
{
	int ret = read_slot(node, dev, buf, n);
	if (ret == EASY_OK)
		buf[n] = '\0';
	return ret;
}
EXPORT int WriteDeviceStr(const char *node, const char *dev, const char *text, short n) { return write_str(node, dev, text, n); }
EXPORT int WriteDeviceStrD(const char *node, const char *dev, const char *text, short n) { return write_str(node, dev, text, n); }
EXPORT int WriteDeviceStrM(void *server, const char *node, const char *dev, const char *text, short n) { return write_str(node, dev, text, n); }
EXPORT int WriteDeviceStrDM(void *server, const char *node, const char *dev, const char *text, short n) { return write_str(node, dev, text, n); }

/* ---- server ---- */

static const char *root(void)
{
	const char *dir = getenv("PROEASY_STUB_DIR");
	return empty(dir) ? "." : dir;
}

static int is_dir(const char *path)
{
	struct stat st;
	return stat(path, &st) == 0 && S_ISDIR(st.st_mode);
}

EXPORT int EasyInit(void)
{
	return is_dir(root()) ? EASY_OK : EASY_ERR_NOT_FOUND;
}

EXPORT int EasyLoadErrorMessageEx(int code, char *buf, int size)
{
	if (code < 0 || code >= (int)(sizeof messages / sizeof *messages)) {
		snprintf(buf, size, "Unknown error code %d.", code);
		return EASY_ERR_PARAMETER;
	}
	snprintf(buf, size, "%s", messages[code]);
	return EASY_OK;
}

/* The stand-in queues no access, so there is none to cancel. */
EXPORT int CancelQueuingAccess(void) { return EASY_OK; }
EXPORT int CancelQueuingAccessM(void *server) { return EASY_OK; }

static int load_project(const char *path)
{
	static Project next;
	char line[1024], word[16];
	unsigned a, b, c, d;
	Node *node = NULL;
	int bad = 0;
	FILE *f;
	if (empty(path))
		return EASY_ERR_EMPTY_NAME;
	if ((f = fopen(path, "r")) == NULL)
		return EASY_ERR_NOT_FOUND;
	memset(&next, 0, sizeof next);
	snprintf(next.path, sizeof next.path, "%s", path);
	while (!bad && fgets(line, sizeof line, f)) {
		line[strcspn(line, "\r\n")] = '\0';
		if (sscanf(line, "%15s", word) != 1 || word[0] == '#')
			continue;
		if (strcmp(word, "title") == 0) {
			snprintf(next.title, sizeof next.title, "%s", line + 5 + strspn(line + 5, " \t"));
		} else if (strcmp(word, "node") == 0 && next.node_count < MAX_NODES) {
			node = &next.nodes[next.node_count++];
			bad = sscanf(line, "node %65s %i %u.%u.%u.%u %u", node->name, (int *)&node->type, &a, &b, &c, &d, &node->local) != 7;
			node->ip = a << 24 | b << 16 | c << 8 | d;
		} else if (strcmp(word, "machine") == 0 && node && node->machine_count < MAX_MACHINES) {
			Machine *m = &node->machines[node->machine_count++];
			bad = sscanf(line, "machine %65s %65s", m->name, m->dll) != 2;
		} else {
			bad = 1;
		}
	}
	fclose(f);
	if (bad)
		return EASY_ERR_PROJECT;
	project = next;
	return EASY_OK;
}

EXPORT int EasyLoadNetworkProject(const char *path, int mode) { return load_project(path); }
EXPORT int EasyLoadNetworkProjectM(void *server, const char *path, int mode) { return load_project(path); }

/* ---- the node's folder: CF/SD card and backup data ---- */

/* <dir>/<node>/<folder>/<file>, the card's backslashes turned into slashes. */
static int card_path(char *out, size_t size, const char *node, const char *folder, const char *file)
{
	char *p;
	if (empty(node))
		return EASY_ERR_EMPTY_NAME;
	snprintf(out, size, "%s/%s/%s/%s", root(), node, folder ? folder : "", file ? file : "");
	for (p = out; *p; p++)
		if (*p == '\\')
			*p = '/';
	return EASY_OK;
}

static long copy_file(const char *from, const char *to, const char *mode)
{
	char buf[8192];
	size_t n;
	long total = 0;
	FILE *in, *out;
	if ((in = fopen(from, "rb")) == NULL)
		return -1;
	if ((out = fopen(to, mode)) == NULL) {
		fclose(in);
		return -1;
	}
	while ((n = fread(buf, 1, sizeof buf, in)) > 0)
		total += fwrite(buf, 1, n, out);
	fclose(in);
	fclose(out);
	return total;
}

static int backup_read(const char *save, const char *node, short type, short mode, int number)
{
	char path[4096], file[64];
	if (empty(save) || empty(node))
		return EASY_ERR_EMPTY_NAME;
	if (mode != 0 && mode != 1)
		return EASY_ERR_PARAMETER;
	snprintf(file, sizeof file, "backup_%d_%d.csv", type, number);
	card_path(path, sizeof path, node, "", file);
	return copy_file(path, save, mode == 0 ? "wb" : "ab") < 0 ? EASY_ERR_NOT_FOUND : EASY_OK;
}

EXPORT int EasyBackupDataReadEx(const char *save, const char *node, short type, short mode, int number, int reserve)
{
	return backup_read(save, node, type, mode, number);
}
EXPORT int EasyBackupDataReadExM(void *server, const char *save, const char *node, short type, short mode, int number, int reserve)
{
	return backup_read(save, node, type, mode, number);
}

EXPORT int EasyGetCfFreeSpaceEx(const char *node, int *low, int *high)
{
	char path[4096];
	struct statvfs st;
	unsigned long long bytes;
	int ret = card_path(path, sizeof path, node, "", "");
	if (ret != EASY_OK)
		return ret;
	if (statvfs(path, &st) != 0)
		return EASY_ERR_NOT_FOUND;
	bytes = (unsigned long long)st.f_bavail * st.f_frsize;
	*low = (int)(bytes & 0xFFFFFFFFu);
	*high = (int)(bytes >> 32);
	return EASY_OK;
}

/* The records of EasyDirInfo and EasyRecursiveDirInfo: an 8.3 name, the size, and the time stamp
 * as the bytes year - 2000, month, day, hour, minute, second. */
typedef struct {
	char name[9], ext[4], dummy[3];
	uint32_t size;
	unsigned char stamp[9];
	char folder[261], dummy2[2];
} DirInfo;
#define DIR_INFO_SIZE 32

static void fill_info(DirInfo *info, const char *name, const struct stat *st)
{
	const char *dot = strrchr(name, '.');
	size_t len = dot && dot != name ? (size_t)(dot - name) : strlen(name);
	struct tm tm;
	memset(info, 0, sizeof *info);
	memcpy(info->name, name, len < 8 ? len : 8);
	if (dot && dot != name)
		strncpy(info->ext, dot + 1, 3);
	info->size = (uint32_t)st->st_size;
	localtime_r(&st->st_mtime, &tm);
	info->stamp[0] = tm.tm_year - 100;
	info->stamp[1] = tm.tm_mon + 1;
	info->stamp[2] = tm.tm_mday;
	info->stamp[3] = tm.tm_hour;
	info->stamp[4] = tm.tm_min;
	info->stamp[5] = tm.tm_sec;
}

/* Writes a record for each file of path (and of its subfolders when recursive) in name order. */
static int list_files(FILE *out, const char *path, const char *folder, int recursive)
{
	struct dirent **entries;
	struct stat st;
	char full[4096], sub[261];
	DirInfo info;
	int i, n = scandir(path, &entries, NULL, alphasort), count = 0;
	for (i = 0; i < n; i++) {
		const char *name = entries[i]->d_name;
		snprintf(full, sizeof full, "%s/%s", path, name);
		if (name[0] != '.' && stat(full, &st) == 0) {
			if (S_ISDIR(st.st_mode) && recursive) {
				snprintf(sub, sizeof sub, "%s\\%s", folder, name);
				count += list_files(out, full, sub, 1);
			} else if (S_ISREG(st.st_mode)) {
				fill_info(&info, name, &st);
				if (recursive) {
					snprintf(info.folder, sizeof info.folder, "%s", folder[0] ? folder : "\\");
					fwrite(&info, sizeof info, 1, out);
				} else {
					fwrite(&info, DIR_INFO_SIZE, 1, out);
				}
				count++;
			}
		}
		free(entries[i]);
	}
	free(entries);
	return count;
}

static int list_card(const char *node, const char *dir, int *count, const char *save, int recursive)
{
	char path[4096], folder[261];
	FILE *out;
	int ret = card_path(path, sizeof path, node, dir, "");
	*count = 0;
	if (ret != EASY_OK || empty(save))
		return EASY_ERR_EMPTY_NAME;
	if (!is_dir(path) || (out = fopen(save, "wb")) == NULL)
		return EASY_ERR_NOT_FOUND;
	snprintf(folder, sizeof folder, "%s", dir ? dir : "");
	if (folder[0] && folder[strlen(folder) - 1] == '\\')
		folder[strlen(folder) - 1] = '\0';
	*count = list_files(out, path, folder, recursive);
	fclose(out);
	return EASY_OK;
}

EXPORT int EasyGetListInCfCard(const char *node, const char *dir, int *count, const char *save) { return list_card(node, dir, count, save, 0); }
EXPORT int EasyGetListRecursivelyInCfCard(const char *node, const char *dir, int *count, const char *save) { return list_card(node, dir, count, save, 1); }

EXPORT int EasyFileReadInCfCard(const char *node, const char *folder, const char *file, const char *save, int *size)
{
	char path[4096];
	long n;
	*size = 0;
	if (card_path(path, sizeof path, node, folder, file) != EASY_OK || empty(file) || empty(save))
		return EASY_ERR_EMPTY_NAME;
	if ((n = copy_file(path, save, "wb")) < 0)
		return EASY_ERR_NOT_FOUND;
	*size = (int)n;
	return EASY_OK;
}

EXPORT int EasyFileWriteInCfCard(const char *node, const char *source, const char *folder, const char *file)
{
	char path[4096];
	if (card_path(path, sizeof path, node, folder, file) != EASY_OK || empty(file) || empty(source))
		return EASY_ERR_EMPTY_NAME;
	return copy_file(source, path, "wb") < 0 ? EASY_ERR_NOT_FOUND : EASY_OK;
}

EXPORT int EasyFileDeleteInCfCard(const char *node, const char *folder, const char *file)
{
	char path[4096];
	if (card_path(path, sizeof path, node, folder, file) != EASY_OK || empty(file))
		return EASY_ERR_EMPTY_NAME;
	return remove(path) != 0 ? EASY_ERR_NOT_FOUND : EASY_OK;
}

EXPORT int EasyFileRenameInCfCard(const char *node, const char *folder, const char *file, const char *rename_to)
{
	char from[4096], to[4096];
	if (card_path(from, sizeof from, node, folder, file) != EASY_OK || empty(file) || empty(rename_to))
		return EASY_ERR_EMPTY_NAME;
	card_path(to, sizeof to, node, folder, rename_to);
	return rename(from, to) != 0 ? EASY_ERR_NOT_FOUND : EASY_OK;
}
