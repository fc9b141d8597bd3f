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
 *    A driver DLL's PLC handle is its place among the project's distinct driver names, from 1.
 *  - a text file per driver DLL, <dir>/drivers/<driver DLL name>.txt, one entry a line:
 *        connect <extension file ID> <model> <tag file ID>   (its connect point)
 *        machines <lowest> <highest>                         (numbered machines; absent: none)
 *        types <app kind> <device type> ...                  (device types for an app kind)
 *        members <device type> <member> ...                  (struct members of a device type)
 *  - extension images <dir>/ext_<ID>.bin and tag images <dir>/tag_<ID>.bin, handed back behind
 *    a 32-byte header: system ID (the ID), two CRCs (not computed, 0), size with the header, 16
 *    reserved bytes.
 * A device address is [<machine number>#]<device name><address>[.<member>]: the device name is
 * letters, the address digits, the member what follows the dot (for example "1#T0005.ACC"). Its
 * fair form has the device name in capitals and the numbers without leading zeros ("1#T5.ACC").
 * Strings are UTF-8 (Mono's "Ansi") where the declaration names no CharSet, UTF-16 where it names
 * CharSet.Unicode.
 */
#include <ctype.h>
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
	int node_count, driver_count;
	Node nodes[MAX_NODES];
	const char *drivers[MAX_NODES * MAX_MACHINES];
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

static unsigned handle_of(const char *dll)
{
	int i;
	for (i = 0; i < project.driver_count; i++)
		if (strcmp(project.drivers[i], dll) == 0)
			return i + 1;
	return 0;
}

static int valid_handle(unsigned handle)
{
	return handle != 0 && (int)handle <= project.driver_count;
}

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
	for (a = 0; (int)a < project.node_count; a++)
		for (b = 0; (int)b < project.nodes[a].machine_count; b++) {
			const char *dll = project.nodes[a].machines[b].dll;
			if (handle_of(dll) == 0)
				project.drivers[project.driver_count++] = dll;
		}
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

/* ---- the project's nodes and machines, PLC handles and device addresses ---- */

typedef struct {
	char path[522], title[512];
	uint8_t major, minor, provisional;
	uint32_t compile_time, build_number, node_count, global_const_count;
} NPXInformation;
typedef struct {
	uint32_t ip;
	uint16_t local;
	uint8_t type;
	char name[NAME_SIZE];
	int machine_count;
} NodeInformation;
typedef struct { int ext_file_id; uint16_t model; uint8_t called_by, dummy; int tag_file_id; } ConnectPoint;

EXPORT int NPX_GetNPXInfo(NPXInformation *info)
{
	struct stat st;
	memset(info, 0, sizeof *info);
	snprintf(info->path, sizeof info->path, "%s", project.path);
	snprintf(info->title, sizeof info->title, "%s", project.title);
	if (stat(project.path, &st) == 0)
		info->compile_time = (uint32_t)st.st_mtime;
	info->node_count = project.node_count;
	return EASY_OK;
}

/* The stand-in has one layout of its records, whatever the version. */
EXPORT int EasySetAPICompatibilityVersion(int version)
{
	return EASY_OK;
}

EXPORT int NPX_GetNodeInfoFromIndex(unsigned index, int max, NodeInformation *info, int *got)
{
	for (*got = 0; *got < max && (int)index + *got < project.node_count; ++*got) {
		const Node *node = &project.nodes[index + *got];
		NodeInformation *out = &info[*got];
		memset(out, 0, sizeof *out);
		out->ip = node->ip;
		out->local = (uint16_t)node->local;
		out->type = (uint8_t)node->type;
		memcpy(out->name, node->name, NAME_SIZE);
		out->machine_count = node->machine_count;
	}
	return EASY_OK;
}

static const Node *find_node(const char *name, size_t len)
{
	int i;
	for (i = 0; i < project.node_count; i++)
		if (strlen(project.nodes[i].name) == len && strncmp(project.nodes[i].name, name, len) == 0)
			return &project.nodes[i];
	return NULL;
}

EXPORT int NPX_GetMachineInfoFromIndex(const char *node_name, unsigned index, int max, Machine *info, int *got)
{
	const Node *node = find_node(node_name, strlen(node_name));
	*got = 0;
	if (node == NULL)
		return EASY_ERR_NOT_FOUND;
	for (; *got < max && (int)index + *got < node->machine_count; ++*got)
		info[*got] = node->machines[index + *got];
	return EASY_OK;
}

/* UTF-16 strings of the CharSet.Unicode calls: device names and addresses are ASCII. */
static void narrow(char *out, size_t size, const uint16_t *w)
{
	size_t i;
	for (i = 0; w && w[i] && i + 1 < size; i++)
		out[i] = w[i] < 128 ? (char)w[i] : '?';
	out[i] = '\0';
}

static void widen(uint16_t *out, size_t size, const char *s)
{
	size_t i;
	for (i = 0; s[i] && i + 1 < size; i++)
		out[i] = (unsigned char)s[i];
	out[i] = 0;
}

EXPORT unsigned DllNameToPLCHandleExW(const uint16_t *dll)
{
	char name[NAME_SIZE];
	narrow(name, sizeof name, dll);
	return handle_of(name);
}

/* Finds the line "<key> <first>" of the handle's driver file and gives what follows. */
static int driver_entry(unsigned handle, const char *key, const char *first, char *rest, size_t size)
{
	char path[4096], line[1024], word[NAME_SIZE], arg[NAME_SIZE];
	int n, found = 0;
	FILE *f;
	if (!valid_handle(handle))
		return 0;
	snprintf(path, sizeof path, "%s/drivers/%s.txt", root(), project.drivers[handle - 1]);
	if ((f = fopen(path, "r")) == NULL)
		return 0;
	while (!found && fgets(line, sizeof line, f)) {
		line[strcspn(line, "\r\n")] = '\0';
		arg[0] = '\0';
		if (sscanf(line, "%65s %65s %n", word, arg, &n) >= 1 && strcmp(word, key) == 0 && (first == NULL || strcmp(arg, first) == 0)) {
			snprintf(rest, size, "%s", first ? line + n : line + strlen(word));
			found = 1;
		}
	}
	fclose(f);
	return found;
}

EXPORT unsigned EasyGetPLCHandle(const char *node_and_machine, unsigned *handle, ConnectPoint *point)
{
	const char *dot = strchr(node_and_machine, '.');
	const Node *node = dot ? find_node(node_and_machine, dot - node_and_machine) : NULL;
	char rest[256];
	int i;
	for (i = 0; node && i < node->machine_count; i++)
		if (strcmp(node->machines[i].name, dot + 1) == 0) {
			unsigned model = 0;
			*handle = handle_of(node->machines[i].dll);
			memset(point, 0, sizeof *point);
			if (driver_entry(*handle, "connect", NULL, rest, sizeof rest))
				sscanf(rest, "%d %u %d", &point->ext_file_id, &model, &point->tag_file_id);
			point->model = (uint16_t)model;
			return EASY_OK;
		}
	return EASY_ERR_NOT_FOUND;
}

EXPORT int PS4_IsMachineMode(unsigned handle, ConnectPoint *point, int *min, int *max)
{
	char rest[256];
	return driver_entry(handle, "machines", NULL, rest, sizeof rest) && sscanf(rest, "%d %d", min, max) == 2;
}

/* The driver file's words after "<key> <first>", each followed by a tab. */
static unsigned tab_list(unsigned handle, const char *key, const char *first, uint16_t *out)
{
	char rest[1024], list[769] = "", *word;
	if (!driver_entry(handle, key, first, rest, sizeof rest))
		return EASY_ERR_NOT_FOUND;
	for (word = strtok(rest, " \t"); word; word = strtok(NULL, " \t"))
		snprintf(list + strlen(list), sizeof list - strlen(list), "%s\t", word);
	widen(out, sizeof list, list);
	return EASY_OK;
}

EXPORT unsigned GetDeviceTypesW(unsigned handle, ConnectPoint *point, unsigned short app_kind, uint16_t *types)
{
	char kind[8];
	types[0] = 0;
	snprintf(kind, sizeof kind, "%u", app_kind);
	return tab_list(handle, "types", kind, types);
}

EXPORT unsigned GetStructMemberNamesW(unsigned handle, const uint16_t *device_type, uint16_t *members, unsigned short app_kind)
{
	char type[NAME_SIZE];
	members[0] = 0;
	narrow(type, sizeof type, device_type);
	return tab_list(handle, "members", type, members);
}

typedef struct { char machine[16], name[64], address[64], member[128]; } Address;

/* Splits by the rule at the top; 0 where the text breaks it. */
static int split(const char *text, Address *a)
{
	const char *p = text, *hash = strchr(text, '#');
	size_t n;
	memset(a, 0, sizeof *a);
	if (hash) {
		for (n = 0; p + n < hash; n++)
			if (!isdigit((unsigned char)p[n]) || n + 1 >= sizeof a->machine)
				return 0;
		memcpy(a->machine, p, n);
		p = hash + 1;
	}
	for (n = 0; isalpha((unsigned char)p[n]) && n + 1 < sizeof a->name; n++)
		a->name[n] = p[n];
	p += n;
	for (n = 0; isdigit((unsigned char)p[n]) && n + 1 < sizeof a->address; n++)
		a->address[n] = p[n];
	p += n;
	if (*p == '.')
		snprintf(a->member, sizeof a->member, "%s", p + 1);
	return a->name[0] && a->address[0] && (*p == '\0' || (*p == '.' && p[1]));
}

static const char *trim_zeros(const char *digits)
{
	while (digits[0] == '0' && digits[1] != '\0')
		digits++;
	return digits;
}

static void merge(char *out, size_t size, const char *machine, const char *name, const char *address, const char *member)
{
	snprintf(out, size, "%s%s%s%s%s%s", machine, machine[0] ? "#" : "", name, address, member[0] ? "." : "", member);
}

EXPORT unsigned PS4_SplitDevAddrW(unsigned handle, ConnectPoint *point, unsigned short app_kind, const uint16_t *device,
	uint16_t *name, uint16_t *address, uint16_t *machine, uint16_t *member)
{
	char text[257];
	Address a;
	if (!valid_handle(handle))
		return EASY_ERR_NOT_FOUND;
	narrow(text, sizeof text, device);
	if (!split(text, &a))
		return EASY_ERR_PARAMETER;
	widen(name, 257, a.name);
	widen(address, 257, a.address);
	widen(machine, 257, a.machine);
	widen(member, 257, a.member);
	return EASY_OK;
}

EXPORT unsigned PS4_MergeDevAddrW(unsigned handle, ConnectPoint *point, unsigned short app_kind, uint16_t *device,
	const uint16_t *name, const uint16_t *address, const uint16_t *machine, const uint16_t *member)
{
	char parts[4][257], text[257 * 4];
	Address a;
	if (!valid_handle(handle))
		return EASY_ERR_NOT_FOUND;
	narrow(parts[0], 257, machine);
	narrow(parts[1], 257, name);
	narrow(parts[2], 257, address);
	narrow(parts[3], 257, member);
	merge(text, sizeof text, parts[0], parts[1], parts[2], parts[3]);
	if (strlen(text) > 256 || !split(text, &a))
		return EASY_ERR_PARAMETER;
	widen(device, 257, text);
	return EASY_OK;
}

EXPORT int FairDeviceStringExW(unsigned handle, ConnectPoint *point, unsigned short app_kind, const uint16_t *device, uint16_t *fair)
{
	char text[257];
	Address a;
	size_t i;
	narrow(text, sizeof text, device);
	if (!valid_handle(handle) || !split(text, &a))
		return 0;
	for (i = 0; a.name[i]; i++)
		a.name[i] = toupper((unsigned char)a.name[i]);
	merge(text, sizeof text, trim_zeros(a.machine), a.name, trim_zeros(a.address), a.member);
	widen(fair, 257, text);
	return 1;
}

/* ---- extension and tag images ---- */

static int file_image(const char *kind, int id, void **image, void **keep)
{
	char path[4096];
	struct stat st;
	uint32_t *header;
	FILE *f;
	*image = NULL;
	snprintf(path, sizeof path, "%s/%s_%d.bin", root(), kind, id);
	if (stat(path, &st) != 0 || (f = fopen(path, "rb")) == NULL)
		return EASY_ERR_NOT_FOUND;
	free(*keep);
	/* room behind the payload for the pointer field that ExtFileImage reads past the header */
	*keep = header = calloc(1, 32 + st.st_size + sizeof(void *));
	header[0] = (uint32_t)id;
	header[3] = (uint32_t)(32 + st.st_size);
	if (fread((char *)header + 32, 1, st.st_size, f) != (size_t)st.st_size) {
		fclose(f);
		return EASY_ERR_NOT_FOUND;
	}
	fclose(f);
	*image = header;
	return EASY_OK;
}

/* Each image stays the stand-in's until the next call for the same kind. */
EXPORT int GetConnectDriverExtFileImage(unsigned char called_by, int id, void **image)
{
	static void *keep;
	return file_image("ext", id, image, &keep);
}

EXPORT int TAG_GetTagFileImage(unsigned char called_by, int id, void **image)
{
	static void *keep;
	return file_image("tag", id, image, &keep);
}
