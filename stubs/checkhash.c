/* Stand-in for the vendors' photo hash libraries under Mono, built twice: as
 * TELREDOR_CheckHash.dll (RECORD "TELREDOR", FUNC TELREDOR_CheckHashValue) and as
 * KsPhotoCheck.dll (RECORD "KS", FUNC KS_CheckHashValue). A photo's record is a JPEG comment
 * "RECORD:<hash>:<date>", <hash> the 8 hex digits of the 32-bit FNV-1a of the bytes from the
 * SOS marker to the end, <date> "YYYY:MM:DD HH:MM:SS" as in its Exif segment.
 * Returns 1 OK, 0 unreadable or not a JPEG, -1 hash differs, -2 date not in Exif, 9 no record. */
#include "winfile.h"

#define DATE_LEN 19

static int contains(const unsigned char *s, long n, const unsigned char *w, long wn)
{
    long i;

    for (i = 0; i + wn <= n; i++)
        if (!memcmp(s + i, w, wn))
            return 1;
    return 0;
}

static int check(const unsigned char *s, long n)
{
    const unsigned char *rec = NULL, *exif = NULL;
    long pos = 2, sos = n, rec_len = 0, exif_len = 0, plen = strlen(RECORD), i;
    unsigned int hash = 2166136261u;
    char hex[9];

    if (n < 2 || s[0] != 0xFF || s[1] != 0xD8)
        return 0;
    /* The segments before the image data: marker FF xx, then a big-endian length that
     * counts itself. */
    while (pos + 4 <= n && s[pos] == 0xFF) {
        long len = (s[pos + 2] << 8) | s[pos + 3];

        if (s[pos + 1] == 0xDA) {
            sos = pos;
            break;
        }
        if (len < 2 || pos + 2 + len > n)
            break;
        if (s[pos + 1] == 0xFE && !rec && len - 2 > plen && !memcmp(s + pos + 4, RECORD ":", plen + 1)) {
            rec = s + pos + 4 + plen + 1;
            rec_len = len - 2 - plen - 1;
        } else if (s[pos + 1] == 0xE1 && !exif) {
            exif = s + pos + 4;
            exif_len = len - 2;
        }
        pos += 2 + len;
    }
    if (!rec)
        return 9;
    for (i = sos; i < n; i++)
        hash = (hash ^ s[i]) * 16777619u;
    snprintf(hex, sizeof hex, "%08x", hash);
    if (rec_len < 9 || memcmp(rec, hex, 8) || rec[8] != ':')
        return -1;
    if (rec_len < 9 + DATE_LEN || !exif || !contains(exif, exif_len, rec + 9, DATE_LEN))
        return -2;
    return 1;
}

int FUNC(const char *path)
{
    long n = 0;
    char *p = unix_path(path);
    unsigned char *s = (unsigned char *)read_file(p, &n);
    int r;

    free(p);
    if (!s)
        return 0;
    r = check(s, n);
    free(s);
    return r;
}
