/* Stand-in for ASPLock.dll, the native licence library that MelveRo's ManagedASPLock calls and
   that can't be had here. MelveRo.vbproj builds it with gcc as libASPLock.so; MelveRo.dll.config
   maps ASPLock.dll to it. It holds no licence and grants none: no setting, date, file or argument
   makes it accept.
   - CheckLicense: there is no licence on this machine, so it answers 1 (not licensed) with 0 days
     left of a total of -1 (no licence file); StartValidation then opens the trial dialog.
   - ActivateLicenseManually: no activation server can be reached from here. Without a proxy it
     sets ErrorCode 52 (connection failed: the code then asks for proxy settings); through a proxy
     it sets ErrorCode 1 (refused). Both with a reason.
   - CompareHashCode and ActivateLicenseManuallyFromPhone: no activation code matches: 1.
   - GetHostID: the first 8 hex digits of /etc/machine-id, or gethostid() without that file.
   - Shutdown: nothing to release.
   Structure strings are LPWStr (UTF-16, zero-ended); Mono frees the ErrorReason set here with free. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

typedef unsigned short wchar16;
typedef struct { int AuthenticationStatus; int ErrorCode; wchar16 *ErrorReason; } ActivateLicenseResult;

static wchar16 *wstr(const char *s)
{
    size_t n = strlen(s), i;
    wchar16 *w = malloc(2 * (n + 1));
    for (i = 0; i <= n; i++) w[i] = (unsigned char)s[i];
    return w;
}

int CheckLicense(const void *li, int regType, int *daysLeft, int *daysTotal, const void *proxy)
{
    *daysLeft = 0;
    *daysTotal = -1;
    return 1;
}

/* proxy is 0 passed by value (an Integer) or a pointer to WebProxyInfo; only its low 32 bits are
   set for the Integer. The old ErrorReason stays with its owner. */
void ActivateLicenseManually(const void *li, const void *reg, ActivateLicenseResult *res, const void *proxy)
{
    res->AuthenticationStatus = 0;
    if ((unsigned)(size_t)proxy == 0) {
        res->ErrorCode = 52;
        res->ErrorReason = wstr("The activation server cannot be reached.");
    } else {
        res->ErrorCode = 1;
        res->ErrorReason = wstr("Activation refused: this licence library activates no CD key.");
    }
}

int CompareHashCode(unsigned hostID, unsigned programID, const char *hashCode, int *daysLeft, int *daysTotal)
{
    *daysLeft = 0;
    *daysTotal = -1;
    return 1;
}

int ActivateLicenseManuallyFromPhone(const void *li, const wchar16 *licenseString)
{
    return 1;
}

unsigned GetHostID(void)
{
    char hex[9] = "";
    FILE *f = fopen("/etc/machine-id", "r");
    if (f) {
        if (fscanf(f, "%8s", hex) != 1) hex[0] = 0;
        fclose(f);
    }
    return hex[0] ? (unsigned)strtoul(hex, NULL, 16) : (unsigned)gethostid();
}

void Shutdown(void)
{
}
