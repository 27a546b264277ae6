/* Stand-in (replacement) for Apple's mobile-device library (iTunesMobileDevice.dll) and the few
 * CoreFoundation string functions PUCore's MobileDevice class declares. It serves one folder, named
 * by the environment variable MUSICRESCUE_PHONE_ROOT, as one connected iPhone: the device is
 * reported connected while that folder exists, its values come from DeviceValues.txt in it
 * (Key=Value lines), and the AFC calls map onto the folder's files. Build: see Makefile. */
#include <dirent.h>
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <sys/statvfs.h>
#include <unistd.h>

#define ROOT_VARIABLE "MUSICRESCUE_PHONE_ROOT"
#define ERR_GENERIC 0xe8000001u
#define AFC_NOT_FOUND 8
#define AFC_IO 4
#define LOCAL_MAX (2 * PATH_MAX)

typedef struct { void *dev; unsigned int msg; void *subscription; } notification_info;
typedef void (*notification_callback)(notification_info *info, void *arg);
typedef struct { char root[PATH_MAX]; int present; } am_device;
typedef struct { char root[PATH_MAX]; } afc_connection;
typedef struct { char **pairs; int count, next; } afc_dictionary;

static am_device device;
static notification_callback subscribers[8];
static int subscriber_count;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static pthread_t watcher;

/* CoreFoundation strings: a CFStringRef here is a heap copy of the UTF-8 text. */
typedef struct constant { char *text; struct constant *next; } constant;
static constant *constants;

void *__CFStringMakeConstantString(const char *text) {
	pthread_mutex_lock(&lock);
	constant *c;
	for (c = constants; c && strcmp(c->text, text); c = c->next);
	if (!c) { c = malloc(sizeof *c); c->text = strdup(text); c->next = constants; constants = c; }
	pthread_mutex_unlock(&lock);
	return c->text;
}
long CFStringGetLength(const char *s) {
	long n = 0;
	for (; *s; s++) if ((*s & 0xc0) != 0x80) n += ((*s & 0xf8) == 0xf0) ? 2 : 1;
	return n;
}
unsigned char CFStringGetCString(const char *s, char *buffer, long size, unsigned int encoding) {
	if ((long)strlen(s) >= size) return 0;
	strcpy(buffer, s);
	return 1;
}
void CFRelease(void *s) {
	constant *c;
	for (c = constants; c && c->text != s; c = c->next);
	if (!c) free(s);
}

/* Device notifications: a thread watches the folder and reports it arriving and leaving. */
static int folder_present(char *root) {
	const char *value = getenv(ROOT_VARIABLE);
	struct stat st;
	if (!value || !*value || stat(value, &st) || !S_ISDIR(st.st_mode)) return 0;
	snprintf(root, PATH_MAX, "%s", value);
	return 1;
}
/* The callbacks run on a short-lived thread of their own: a runtime that a callback enters keeps
 * the thread as its own until it ends, and would wait for the watcher at exit. */
static void *notify(void *info) {
	pthread_mutex_lock(&lock);
	int count = subscriber_count;
	pthread_mutex_unlock(&lock);
	for (int i = 0; i < count; i++) {
		notification_callback callback = subscribers[i];
		if (callback) callback(info, NULL);
	}
	return NULL;
}
static void *watch(void *unused) {
	for (;;) {
		usleep(250000);
		char root[PATH_MAX];
		int present = folder_present(root);
		if (present == device.present) continue;
		if (present) strcpy(device.root, root);
		device.present = present;
		notification_info info = { &device, present ? 1 : 2, NULL };
		pthread_t notifier;
		if (pthread_create(&notifier, NULL, notify, &info) == 0) pthread_join(notifier, NULL);
	}
	return NULL;
}
int AMDeviceNotificationSubscribe(notification_callback callback, unsigned int u0, unsigned int u1, unsigned int u2, void **notification) {
	pthread_mutex_lock(&lock);
	if (subscriber_count == 8) { pthread_mutex_unlock(&lock); return ERR_GENERIC; }
	subscribers[subscriber_count++] = callback;
	if (subscriber_count == 1) pthread_create(&watcher, NULL, watch, NULL);
	pthread_mutex_unlock(&lock);
	*notification = &subscribers[subscriber_count - 1];
	return 0;
}
/* An ended subscription's slot is left empty, so the other subscriptions' handles stay valid. */
int AMDeviceNotificationUnsubscribe(notification_callback *notification) {
	pthread_mutex_lock(&lock);
	*notification = NULL;
	pthread_mutex_unlock(&lock);
	return 0;
}
/* No stand-in device is ever in DFU or recovery mode, so these callbacks are never called. */
int AMRestoreRegisterForDeviceNotifications(void *dfu_in, void *recovery_in, void *dfu_out, void *recovery_out, unsigned int u0, void *user_info) {
	return 0;
}

/* Connection, session and the AFC service. */
int AMDeviceConnect(am_device *dev) { return dev == &device && dev->present ? 0 : ERR_GENERIC; }
int AMDeviceStartSession(am_device *dev) { return AMDeviceConnect(dev); }
int AMDeviceStopSession(am_device *dev) { return 0; }
int AMDeviceStartService(am_device *dev, const char *service, void **handle, void *unknown) {
	if (AMDeviceConnect(dev) || strcmp(service, "com.apple.afc")) return ERR_GENERIC;
	*handle = dev;
	return 0;
}
int AFCConnectionOpen(am_device *service, unsigned int timeout, afc_connection **conn) {
	*conn = malloc(sizeof(afc_connection));
	strcpy((*conn)->root, service->root);
	return 0;
}

/* Device values: Key=Value lines of DeviceValues.txt. */
static int device_value(const char *root, const char *key, char *value, size_t size) {
	char path[LOCAL_MAX], line[1024];
	snprintf(path, sizeof path, "%s/DeviceValues.txt", root);
	FILE *f = fopen(path, "r");
	int found = 0;
	if (!f) return 0;
	while (!found && fgets(line, sizeof line, f)) {
		char *eq = strchr(line, '=');
		if (!eq) continue;
		*eq = 0;
		line[strcspn(line, "\r\n")] = 0;
		if (strcmp(line, key)) continue;
		eq[1 + strcspn(eq + 1, "\r\n")] = 0;
		snprintf(value, size, "%s", eq + 1);
		found = 1;
	}
	fclose(f);
	return found;
}
void *AMDeviceCopyValue(am_device *dev, unsigned int domain, const char *key) {
	char value[1024];
	if (dev != &device || !device_value(dev->root, key, value, sizeof value)) return NULL;
	return strdup(value);
}

/* AFC dictionaries: the key/value lists of file and device information. */
static afc_dictionary *dictionary(void) { return calloc(1, sizeof(afc_dictionary)); }
static void add(afc_dictionary *d, const char *key, const char *format, long long value, const char *text) {
	char buffer[1024];
	if (text) snprintf(buffer, sizeof buffer, "%s", text); else snprintf(buffer, sizeof buffer, format, value);
	d->pairs = realloc(d->pairs, sizeof(char *) * 2 * (d->count + 1));
	d->pairs[2 * d->count] = strdup(key);
	d->pairs[2 * d->count + 1] = strdup(buffer);
	d->count++;
}
int AFCKeyValueRead(afc_dictionary *d, char **key, char **value) {
	if (d->next == d->count) { *key = *value = NULL; return 0; }
	*key = d->pairs[2 * d->next];
	*value = d->pairs[2 * d->next + 1];
	d->next++;
	return 0;
}
int AFCKeyValueClose(afc_dictionary *d) {
	for (int i = 0; i < 2 * d->count; i++) free(d->pairs[i]);
	free(d->pairs);
	free(d);
	return 0;
}
static void local_path(afc_connection *conn, const char *path, char *out) {
	while (*path == '/') path++;
	snprintf(out, LOCAL_MAX, "%s/%s", conn->root, path);
}
int AFCDeviceInfoOpen(afc_connection *conn, afc_dictionary **info) {
	struct statvfs fs;
	char model[256];
	if (statvfs(conn->root, &fs)) return AFC_IO;
	*info = dictionary();
	if (device_value(conn->root, "ProductType", model, sizeof model)) add(*info, "Model", NULL, 0, model);
	add(*info, "FSTotalBytes", "%lld", (long long)fs.f_blocks * fs.f_frsize, NULL);
	add(*info, "FSFreeBytes", "%lld", (long long)fs.f_bavail * fs.f_frsize, NULL);
	add(*info, "FSBlockSize", "%lld", (long long)fs.f_bsize, NULL);
	return 0;
}
int AFCFileInfoOpen(afc_connection *conn, const char *path, afc_dictionary **info) {
	char local[LOCAL_MAX];
	struct stat st;
	local_path(conn, path, local);
	if (stat(local, &st)) return AFC_NOT_FOUND;
	*info = dictionary();
	add(*info, "st_size", "%lld", st.st_size, NULL);
	add(*info, "st_blocks", "%lld", st.st_blocks, NULL);
	add(*info, "st_nlink", "%lld", st.st_nlink, NULL);
	add(*info, "st_ifmt", NULL, 0, S_ISDIR(st.st_mode) ? "S_IFDIR" : "S_IFREG");
	add(*info, "st_mtime", "%lld", (long long)st.st_mtime * 1000000000LL, NULL);
	return 0;
}

/* Directories. */
int AFCDirectoryOpen(afc_connection *conn, const char *path, DIR **dir) {
	char local[LOCAL_MAX];
	local_path(conn, path, local);
	return (*dir = opendir(local)) ? 0 : AFC_NOT_FOUND;
}
int AFCDirectoryRead(afc_connection *conn, DIR *dir, char **entry) {
	struct dirent *e = readdir(dir);
	*entry = e ? e->d_name : NULL;
	return 0;
}
int AFCDirectoryClose(afc_connection *conn, DIR *dir) { return closedir(dir) ? AFC_IO : 0; }
int AFCDirectoryCreate(afc_connection *conn, const char *path) {
	char local[LOCAL_MAX];
	local_path(conn, path, local);
	return mkdir(local, 0755) && errno != EEXIST ? AFC_IO : 0;
}
int AFCRemovePath(afc_connection *conn, const char *path) {
	char local[LOCAL_MAX];
	local_path(conn, path, local);
	return remove(local) ? AFC_NOT_FOUND : 0;
}

/* Files: mode 1 reads, 2 writes (created or truncated), 3 reads and writes. */
int AFCFileRefOpen(afc_connection *conn, const char *path, long long mode, long long *ref) {
	char local[LOCAL_MAX];
	int flags = mode == 1 ? O_RDONLY : mode == 2 ? O_WRONLY | O_CREAT | O_TRUNC : O_RDWR | O_CREAT;
	local_path(conn, path, local);
	int fd = open(local, flags, 0644);
	if (fd < 0) return AFC_NOT_FOUND;
	*ref = fd;
	return 0;
}
int AFCFileRefRead(afc_connection *conn, long long ref, void *buffer, unsigned int *length) {
	ssize_t n = read((int)ref, buffer, *length);
	*length = n < 0 ? 0 : (unsigned int)n;
	return n < 0 ? AFC_IO : 0;
}
int AFCFileRefWrite(afc_connection *conn, long long ref, const void *buffer, unsigned int length) {
	return write((int)ref, buffer, length) == (ssize_t)length ? 0 : AFC_IO;
}
int AFCFileRefSeek(afc_connection *conn, long long ref, long long offset, long long whence) {
	return lseek((int)ref, offset, (int)whence) < 0 ? AFC_IO : 0;
}
int AFCFileRefTell(afc_connection *conn, long long ref, long long *offset) {
	*offset = lseek((int)ref, 0, SEEK_CUR);
	return *offset < 0 ? AFC_IO : 0;
}
int AFCFileRefSetFileSize(afc_connection *conn, long long ref, long long size) {
	return ftruncate((int)ref, size) ? AFC_IO : 0;
}
int AFCFileRefClose(afc_connection *conn, long long ref) { return close((int)ref) ? AFC_IO : 0; }
