/*
 * Stand-in for wininet.dll (built as libwininet.so): the six Internet cache calls that API.vb
 * declares. The cache is a plain text file named by the environment variable WININET_CACHE, one
 * entry a line: group id, source URL, local file, separated by tabs (group 0: in no group; the
 * local file may be empty). A missing file is an empty cache. Failures set errno, which the
 * program reads as the last Win32 error.
 */
#include <errno.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

#define ERROR_FILE_NOT_FOUND 2
#define ERROR_INSUFFICIENT_BUFFER 122
#define ERROR_NO_MORE_ITEMS 259
#define ENTRY_STRUCT_SIZE 80
#define CACHEGROUP_FLAG_FLUSHURL_ONDELETE 2

typedef struct { long long group; char *url; char *file; } entry;
typedef struct { entry *items; int count; int pos; } entry_find;
typedef struct { long long *ids; int count; int pos; } group_find;

static int load(entry **out)
{
    const char *path = getenv("WININET_CACHE");
    FILE *f = path ? fopen(path, "r") : NULL;
    char line[4096];
    int count = 0;
    *out = NULL;
    if (!f) return 0;
    while (fgets(line, sizeof line, f)) {
        char *url, *file;
        line[strcspn(line, "\r\n")] = 0;
        url = strchr(line, '\t');
        if (!url) continue;
        *url++ = 0;
        file = strchr(url, '\t');
        if (file) *file++ = 0; else file = "";
        *out = realloc(*out, (count + 1) * sizeof(entry));
        (*out)[count].group = atoll(line);
        (*out)[count].url = strdup(url);
        (*out)[count].file = strdup(file);
        count++;
    }
    fclose(f);
    return count;
}

static void save(entry *items, int count)
{
    FILE *f = fopen(getenv("WININET_CACHE"), "w");
    int i;
    if (!f) return;
    for (i = 0; i < count; i++)
        fprintf(f, "%lld\t%s\t%s\n", items[i].group, items[i].url, items[i].file);
    fclose(f);
}

static void release(entry *items, int count)
{
    int i;
    for (i = 0; i < count; i++) { free(items[i].url); free(items[i].file); }
    free(items);
}

/* Removes entry i, with its local file. */
static void drop(entry *items, int *count, int i)
{
    if (items[i].file[0]) unlink(items[i].file);
    free(items[i].url);
    free(items[i].file);
    memmove(items + i, items + i + 1, (*count - i - 1) * sizeof(entry));
    (*count)--;
}

/* Writes the next entry into the caller's buffer, laid out as API.INTERNET_CACHE_ENTRY_INFOA. */
static int fill(entry_find *h, char *buf, int *size)
{
    entry *e;
    int need;
    char *url, *file;
    if (h->pos >= h->count) { errno = ERROR_NO_MORE_ITEMS; return 0; }
    e = &h->items[h->pos];
    need = ENTRY_STRUCT_SIZE + strlen(e->url) + 1 + strlen(e->file) + 1;
    if (!buf || *size < need) { *size = need; errno = ERROR_INSUFFICIENT_BUFFER; return 0; }
    memset(buf, 0, ENTRY_STRUCT_SIZE);
    *(uint32_t *)buf = ENTRY_STRUCT_SIZE;
    url = buf + ENTRY_STRUCT_SIZE;
    strcpy(url, e->url);
    file = url + strlen(url) + 1;
    strcpy(file, e->file);
    memcpy(buf + 4, &url, sizeof url);
    /* The local-file pointer has its own slot only where pointers take 4 bytes. */
    if (sizeof(char *) == 4) memcpy(buf + 8, &file, sizeof file);
    *size = need;
    h->pos++;
    return 1;
}

void *FindFirstUrlCacheEntryA(const char *pattern, char *buf, int *size)
{
    entry_find *h = calloc(1, sizeof *h);
    entry *all;
    int count = load(&all), i;
    h->items = malloc((count ? count : 1) * sizeof(entry));
    for (i = 0; i < count; i++) {
        if (!pattern || !pattern[0] || strncasecmp(all[i].url, pattern, strlen(pattern)) == 0)
            h->items[h->count++] = all[i];
        else { free(all[i].url); free(all[i].file); }
    }
    free(all);
    if (fill(h, buf, size)) return h;
    i = errno;
    release(h->items, h->count);
    free(h);
    errno = i;
    return NULL;
}

int FindNextUrlCacheEntryA(entry_find *h, char *buf, int *size)
{
    return fill(h, buf, size);
}

int DeleteUrlCacheEntryA(const char *url)
{
    entry *items;
    int count = load(&items), i;
    for (i = 0; i < count; i++) {
        if (strcmp(items[i].url, url) == 0) {
            drop(items, &count, i);
            save(items, count);
            release(items, count);
            return 1;
        }
    }
    release(items, count);
    errno = ERROR_FILE_NOT_FOUND;
    return 0;
}

void *FindFirstUrlCacheGroup(int flags, int filter, void *condition, int conditionSize, long long *groupId, void *reserved)
{
    group_find *h = calloc(1, sizeof *h);
    entry *items;
    int count = load(&items), i, j;
    h->ids = malloc((count ? count : 1) * sizeof(long long));
    for (i = 0; i < count; i++) {
        if (items[i].group == 0) continue;
        for (j = 0; j < h->count && h->ids[j] != items[i].group; j++);
        if (j == h->count) h->ids[h->count++] = items[i].group;
    }
    release(items, count);
    if (h->count == 0) {
        free(h->ids);
        free(h);
        errno = ERROR_NO_MORE_ITEMS;
        return NULL;
    }
    *groupId = h->ids[h->pos++];
    return h;
}

int FindNextUrlCacheGroup(group_find *h, long long *groupId, void *reserved)
{
    if (h->pos >= h->count) { errno = ERROR_NO_MORE_ITEMS; return 0; }
    *groupId = h->ids[h->pos++];
    return 1;
}

int DeleteUrlCacheGroup(long long groupId, int flags, void *reserved)
{
    entry *items;
    int count = load(&items), i, found = 0;
    for (i = 0; i < count; i++) {
        if (items[i].group != groupId) continue;
        found = 1;
        if (flags & CACHEGROUP_FLAG_FLUSHURL_ONDELETE) drop(items, &count, i--);
        else items[i].group = 0;
    }
    if (found) save(items, count);
    release(items, count);
    if (!found) { errno = ERROR_FILE_NOT_FOUND; return 0; }
    return 1;
}
