/* Stand-in for URLDownloadToCacheFileA of the Windows DLL urlmon, which Form1.DownloadFile
   declares. Mono loads it as liburlmon.so from the exe's folder; the build makes it with gcc and
   libcurl, which does the HTTP work. The file lands in the temp folder, and its path comes back
   in the caller's buffer. */
#include <curl/curl.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

#define E_FAIL ((int)0x80004005)

int URLDownloadToCacheFileA(int caller, const char *url, char *buffer, int size, int reserved,
                            int callback)
{
    const char *temp = getenv("TMPDIR");
    char path[4096];
    int fd, ok;
    FILE *f;
    CURL *curl;
    snprintf(path, sizeof path, "%s/urlcache-XXXXXX", temp && *temp ? temp : "/tmp");
    if ((int)strlen(path) >= size || (fd = mkstemp(path)) < 0) return E_FAIL;
    f = fdopen(fd, "wb");
    curl = curl_easy_init();
    curl_easy_setopt(curl, CURLOPT_URL, url);
    curl_easy_setopt(curl, CURLOPT_WRITEDATA, f);
    curl_easy_setopt(curl, CURLOPT_FAILONERROR, 1L);
    curl_easy_setopt(curl, CURLOPT_FOLLOWLOCATION, 1L);
    ok = curl_easy_perform(curl) == CURLE_OK;
    curl_easy_cleanup(curl);
    ok = (fclose(f) == 0) && ok;
    if (!ok) {
        unlink(path);
        return E_FAIL;
    }
    strcpy(buffer, path);
    return 0;
}
