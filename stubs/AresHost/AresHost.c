/*
 * Stands in for ARES with the plug-in's native half (Jaltazo.ARES_*.tx): exports the 28 names
 * that Jaltazo.ARES.Managed.NativeAPI binds (and the 11 of the data-classes panel's events that
 * Jaltazo.DataClasses.NativeAPI binds) and records each call with its values, one line a
 * call, appended to the file named by ARES_HOST_LOG or, when that is unset, printed to stdout
 * with the prefix "[ARES] ".
 * It keeps what the calls set (transparency, elevation, shift, the cloud transform, the
 * viewport) and gives it back to the calls that read it. ToCloudCS takes a point through the
 * cloud transform set by SetTransform (rotations in degrees about X, then Y, then Z, then the
 * move); WCC2UCS leaves the point as it is (the world and user systems are the same here).
 * Strings arrive as UTF-16 with their length in characters.
 */
#include <math.h>
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define EXPORT __attribute__((visibility("default")))

static int transparency = 0;
static double elevation = 0;
static int shifted = 0;
static double transform[6] = {0, 0, 0, 0, 0, 0};
static int viewport[4] = {0, 0, 800, 600};
static int planeExists = 0;

static void record(const char *format, ...)
{
    const char *path = getenv("ARES_HOST_LOG");
    FILE *out = (path && *path) ? fopen(path, "a") : stdout;
    va_list args;
    if (!out)
        return;
    if (out == stdout)
        fputs("[ARES] ", out);
    va_start(args, format);
    vfprintf(out, format, args);
    va_end(args);
    fputc('\n', out);
    if (out == stdout)
        fflush(out);
    else
        fclose(out);
}

/* UTF-16 to UTF-8 into a new buffer that the caller frees. */
static char *utf8(const uint16_t *text, int len)
{
    char *buf = malloc((size_t)(len < 0 ? 0 : len) * 3 + 1);
    char *p = buf;
    int i;
    for (i = 0; text && i < len; i++)
    {
        uint32_t c = text[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < len && text[i + 1] >= 0xDC00 && text[i + 1] < 0xE000)
        {
            c = 0x10000 + ((c - 0xD800) << 10) + (text[i + 1] - 0xDC00);
            i++;
        }
        if (c < 0x80)
            *p++ = (char)c;
        else if (c < 0x800)
        {
            *p++ = (char)(0xC0 | (c >> 6));
            *p++ = (char)(0x80 | (c & 0x3F));
        }
        else if (c < 0x10000)
        {
            *p++ = (char)(0xE0 | (c >> 12));
            *p++ = (char)(0x80 | ((c >> 6) & 0x3F));
            *p++ = (char)(0x80 | (c & 0x3F));
        }
        else
        {
            *p++ = (char)(0xF0 | (c >> 18));
            *p++ = (char)(0x80 | ((c >> 12) & 0x3F));
            *p++ = (char)(0x80 | ((c >> 6) & 0x3F));
            *p++ = (char)(0x80 | (c & 0x3F));
        }
    }
    *p = 0;
    return buf;
}

/* The cloud transform as a 4x4 matrix, rows first: R = Rz * Ry * Rx, then the move. */
static void matrix(double m[16])
{
    const double k = M_PI / 180.0;
    double cx = cos(transform[3] * k), sx = sin(transform[3] * k);
    double cy = cos(transform[4] * k), sy = sin(transform[4] * k);
    double cz = cos(transform[5] * k), sz = sin(transform[5] * k);
    double r[16] = {
        cz * cy, cz * sy * sx - sz * cx, cz * sy * cx + sz * sx, transform[0],
        sz * cy, sz * sy * sx + cz * cx, sz * sy * cx - cz * sx, transform[1],
        -sy, cy * sx, cy * cx, transform[2],
        0, 0, 0, 1};
    memcpy(m, r, sizeof(r));
}

EXPORT int ViewPortResize(int *lx, int *ly, int *ux, int *uy, int getVals)
{
    if (getVals)
    {
        *lx = viewport[0];
        *ly = viewport[1];
        *ux = viewport[2];
        *uy = viewport[3];
    }
    else
    {
        viewport[0] = *lx;
        viewport[1] = *ly;
        viewport[2] = *ux;
        viewport[3] = *uy;
    }
    record("ViewPortResize %d %d %d %d %d", *lx, *ly, *ux, *uy, getVals);
    return 1;
}

EXPORT int GetSoftwareType(void)
{
    record("GetSoftwareType");
    return 0;
}

EXPORT void CloseProject(void)
{
    record("CloseProject");
}

EXPORT void SetViewSectionTransparency(int alpha)
{
    transparency = alpha;
    record("SetViewSectionTransparency %d", alpha);
}

EXPORT int GetViewSectionTransparency(void)
{
    record("GetViewSectionTransparency");
    return transparency;
}

EXPORT void MoveViewSectionCenter(double x, double y, double z)
{
    record("MoveViewSectionCenter %g %g %g", x, y, z);
}

EXPORT int CanExecuteProjectDependant(void)
{
    record("CanExecuteProjectDependant");
    return 1;
}

EXPORT void DrawStationMarkers(void *ids, void *names, int count)
{
    (void)ids;
    (void)names;
    record("DrawStationMarkers %d", count);
}

EXPORT int64_t GetScanId(void)
{
    record("GetScanId");
    return -1;
}

EXPORT void SendStringToExecute(const uint16_t *command, int len)
{
    char *text = utf8(command, len);
    record("SendStringToExecute \"%s\"", text);
    free(text);
}

EXPORT void QueueExpr(const uint16_t *data, int len, const uint16_t *comm, int commlen)
{
    char *text = utf8(data, len);
    char *command = utf8(comm, commlen);
    record("QueueExpr \"%s\" \"%s\"", text, command);
    free(text);
    free(command);
}

EXPORT void DrawPoint(double x, double y, double z, const uint16_t *href, int hreflen)
{
    char *text = utf8(href, hreflen);
    record("DrawPoint %g %g %g \"%s\"", x, y, z, text);
    free(text);
}

EXPORT void *GetMainWindowHandle(void)
{
    record("GetMainWindowHandle");
    return NULL;
}

EXPORT void Refresh(void)
{
    record("Refresh");
}

EXPORT void RefreshDataClassesGUI(void)
{
    record("RefreshDataClassesGUI");
}

EXPORT void WCC2UCS(double *x, double *y, double *z)
{
    record("WCC2UCS %g %g %g -> %g %g %g", *x, *y, *z, *x, *y, *z);
}

EXPORT void ToCloudCS(double *x, double *y, double *z)
{
    double m[16], px = *x, py = *y, pz = *z;
    matrix(m);
    *x = m[0] * px + m[1] * py + m[2] * pz + m[3];
    *y = m[4] * px + m[5] * py + m[6] * pz + m[7];
    *z = m[8] * px + m[9] * py + m[10] * pz + m[11];
    record("ToCloudCS %g %g %g -> %g %g %g", px, py, pz, *x, *y, *z);
}

EXPORT void SetElevation(double value)
{
    elevation = value;
    record("SetElevation %g", value);
}

EXPORT void SetShifted(int value, int doTransform)
{
    shifted = value;
    record("SetShifted %d %d", value, doTransform);
}

/* Fills 16 values: the 4x4 matrix of the cloud transform, rows first. */
EXPORT void GetTransform(double *dmat)
{
    matrix(dmat);
    record("GetTransform");
}

EXPORT void SetTransform(double tx, double ty, double tz, double rx, double ry, double rz)
{
    double values[6] = {tx, ty, tz, rx, ry, rz};
    memcpy(transform, values, sizeof(values));
    record("SetTransform %g %g %g %g %g %g", tx, ty, tz, rx, ry, rz);
}

EXPORT void DrawTransformBox(void)
{
    record("DrawTransformBox");
}

EXPORT void ApplyTransformBox(void)
{
    record("ApplyTransformBox");
}

EXPORT void FE_Mesh(int bound)
{
    planeExists = 1;
    record("FE_Mesh %d", bound);
}

EXPORT int FE_PlaneExist(void)
{
    record("FE_PlaneExist");
    return planeExists;
}

EXPORT void FE_Rebuild(void)
{
    record("FE_Rebuild");
}

EXPORT void FE_Release(void)
{
    planeExists = 0;
    record("FE_Release");
}

EXPORT void FE_CancelActive(void)
{
    record("FE_CancelActive");
}

/* The data-classes panel's events (Jaltazo.DataClasses.NativeAPI). */

EXPORT void DataClassesClosed(void)
{
    record("DataClassesClosed");
}

EXPORT void DataClassesUpdated(int visibleChange, int bbChange)
{
    record("DataClassesUpdated %d %d", visibleChange, bbChange);
}

EXPORT void DataClassesZoom(int id, int activate, int forBrowser)
{
    record("DataClassesZoom %d %d %d", id, activate, forBrowser);
}

/* The ids as one text, "count: id id ...", into a new buffer that the caller frees. */
static char *idList(const int *ids, int count)
{
    char *buf = malloc((size_t)(count < 0 ? 0 : count) * 12 + 16);
    int i, n = sprintf(buf, "%d:", count);
    for (i = 0; ids && i < count; i++)
        n += sprintf(buf + n, " %d", ids[i]);
    return buf;
}

EXPORT void DataClassesGroupFull(const int *ids, int count)
{
    char *text = idList(ids, count);
    record("DataClassesGroupFull %s", text);
    free(text);
}

EXPORT void DataClassesGroupInside(const int *ids, int count)
{
    char *text = idList(ids, count);
    record("DataClassesGroupInside %s", text);
    free(text);
}

EXPORT void DataClassesBBSizeChanged(void)
{
    record("DataClassesBBSizeChanged");
}

EXPORT void ClippingActivate(const uint16_t *id, int idlen, const uint16_t *name, int namelen)
{
    char *idText = utf8(id, idlen);
    char *nameText = utf8(name, namelen);
    record("ClippingActivate \"%s\" \"%s\"", idText, nameText);
    free(idText);
    free(nameText);
}

EXPORT void ClippingForceShow(const uint16_t *id, int idlen, int doSave)
{
    char *text = utf8(id, idlen);
    record("ClippingForceShow \"%s\" %d", text, doSave);
    free(text);
}

EXPORT void ClippingDelete(const uint16_t *id, int idlen)
{
    char *text = utf8(id, idlen);
    record("ClippingDelete \"%s\"", text);
    free(text);
}

EXPORT void ClippingRenamed(const uint16_t *id, int idlen, const uint16_t *name, int namelen)
{
    char *idText = utf8(id, idlen);
    char *nameText = utf8(name, namelen);
    record("ClippingRenamed \"%s\" \"%s\"", idText, nameText);
    free(idText);
    free(nameText);
}

EXPORT void ClippingCommand(int command)
{
    record("ClippingCommand %d", command);
}
