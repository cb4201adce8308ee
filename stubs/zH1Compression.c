/*
 * Stand-in for zH1Compression.dll, the Windows zlib build whose compress2 and uncompress
 * HaloMap declares (32-bit lengths). Linux zlib's lengths are 64-bit, so these two functions
 * take int lengths and do the work with zlib's stream calls. The build compiles this file with
 * gcc into the output folder under the name zH1Compression.dll, where Mono loads it from beside
 * the program.
 */
#define compress2 zlib_compress2
#define uncompress zlib_uncompress
#include <zlib.h>
#undef compress2
#undef uncompress
#include <string.h>

int compress2(unsigned char *dest, int *destLen, const unsigned char *source, int sourceLen, int level)
{
    z_stream s;
    int err;

    memset(&s, 0, sizeof s);
    err = deflateInit(&s, level);
    if (err != Z_OK)
        return err;
    s.next_in = (Bytef *)source;
    s.avail_in = (uInt)sourceLen;
    s.next_out = dest;
    s.avail_out = (uInt)*destLen;
    err = deflate(&s, Z_FINISH);
    if (err != Z_STREAM_END) {
        deflateEnd(&s);
        return err == Z_OK ? Z_BUF_ERROR : err;
    }
    *destLen = (int)s.total_out;
    return deflateEnd(&s);
}

/* The output buffer may be larger than the data: the stream's end is what ends it. */
int uncompress(unsigned char *dest, int *destLen, const unsigned char *source, int sourceLen)
{
    z_stream s;
    int err;

    memset(&s, 0, sizeof s);
    s.next_in = (Bytef *)source;
    s.avail_in = (uInt)sourceLen;
    err = inflateInit(&s);
    if (err != Z_OK)
        return err;
    s.next_out = dest;
    s.avail_out = (uInt)*destLen;
    err = inflate(&s, Z_FINISH);
    *destLen = (int)s.total_out;
    inflateEnd(&s);
    if (err == Z_STREAM_END)
        return Z_OK;
    if (err == Z_NEED_DICT || (err == Z_BUF_ERROR && s.avail_in == 0))
        return Z_DATA_ERROR;
    return err;
}
