/*
 * Stands in for the native point-cloud core Jaltazo.Core.dll, which is not to be had here.
 * It exports every name that JaltazoNative.Load binds, with the signatures of its delegates,
 * and keeps the values that the setters are given so that the getters read them back.
 * It holds no point cloud: counts are zero and the working buffers are empty.
 */
#include <stdint.h>
#include <string.h>

#define EXPORT __attribute__((visibility("default")))

/* project */
static int isOpen = 0;
static int shifted = 0;
static int hwndSet = 0;
static uint16_t projectPath[4096];
static uint16_t dataClassFile[1]; /* no data-class file */

/* display */
static int pointSize = 1;
static int transparency = 0;
static int colorType = 0;
static int naturalBreaks = 0;
static int intervalCountByPercent = 0;
static char colorPallete[4096];
static double colorPlane[4] = {0, 0, 1, 0};
static int colorPlaneFlip = 0;
static int colorPlaneDepthPercent = 100;
static int planeColorFixedSizeEnabled = 0;
static double planeColorFixedSize = 1.0;
static int faceCount = 0;

/* density */
static int pointCountThreshold = 1000000;
static int pointCountSkeletThreshold = 1000000;
static int skeletDensityPercent = 100;

/* inspection and quality control */
static int inspectionBuffer = 0;
static int inspectionDistance = 0;
static int qct[3] = {0, 0, 0};
static int qctColor[4] = {0, 0, 0, 0};

/* feature extraction */
static const int defaultFE[3] = {10, 5, 3};
static int fe[6] = {10, 5, 3, 0, 0, 0};

/* filter */
static int filtered = 0;
static int openProgress = 0;

/* empty working buffers */
static float workingPoints[1];
static uint8_t workingColors[1];
static short workingIntens[1];
static uint8_t chunk[24];

static void copyPath(uint16_t *dst, const uint16_t *src, int len)
{
    if (src == 0 || len < 0) len = 0;
    if (len > 4095) len = 4095;
    if (len > 0) memcpy(dst, src, (size_t)len * sizeof(uint16_t));
    dst[len] = 0;
}

EXPORT void ClearFaces(void) { faceCount = 0; }
EXPORT void AddFace(double *points, int pointCount, double a, double b, double c, double d) { (void)points; (void)pointCount; (void)a; (void)b; (void)c; (void)d; faceCount++; }
EXPORT double GetScale(void) { return 1.0; }
EXPORT int IsFiltered(void) { return filtered; }
EXPORT int IsFilterReverse(void) { return 0; }
EXPORT void OpenProgress(int val) { openProgress = val; }
EXPORT int IsAlive(void) { return 1; }
EXPORT int GetPointCount(void) { return 0; }
EXPORT int GetSkeletPointCount(void) { return 0; }
EXPORT int GetShownPointCount(void) { return 0; }
EXPORT void SetPointCountThreshold(int val) { pointCountThreshold = val; }
EXPORT void SetPointCountSkeletThreshold(int val, int showprog, int save, int force) { (void)showprog; (void)save; (void)force; pointCountSkeletThreshold = val; }
EXPORT void SetSkeletDensityPercent(int val, int showprog) { (void)showprog; skeletDensityPercent = val; }
EXPORT int GetPointCountThreshold(void) { return pointCountThreshold; }
EXPORT int GetPointCountSkeletThreshold(void) { return pointCountSkeletThreshold; }
EXPORT int GetSkeletDensityPercent(void) { return skeletDensityPercent; }
EXPORT void ApplyFilter(void) { filtered = 1; }
EXPORT int PointSize(void) { return pointSize; }
EXPORT int Transparency(void) { return transparency; }
EXPORT void SetPointSize(int val) { pointSize = val; }
EXPORT void SetInspectionBuffer(int val) { inspectionBuffer = val; }
EXPORT int InspectionBuffer(void) { return inspectionBuffer; }
EXPORT int QCT1(void) { return qct[0]; }
EXPORT int QCT2(void) { return qct[1]; }
EXPORT int QCT3(void) { return qct[2]; }
EXPORT int QCT1Color(void) { return qctColor[0]; }
EXPORT int QCT2Color(void) { return qctColor[1]; }
EXPORT int QCT3Color(void) { return qctColor[2]; }
EXPORT int QCT4Color(void) { return qctColor[3]; }
EXPORT void SetQCT1(int val) { qct[0] = val; }
EXPORT void SetQCT2(int val) { qct[1] = val; }
EXPORT void SetQCT3(int val) { qct[2] = val; }
EXPORT void SetQCT1Color(int val) { qctColor[0] = val; }
EXPORT void SetQCT2Color(int val) { qctColor[1] = val; }
EXPORT void SetQCT3Color(int val) { qctColor[2] = val; }
EXPORT void SetQCT4Color(int val) { qctColor[3] = val; }
EXPORT void SetInspectionDistance(int val) { inspectionDistance = val; }
EXPORT int InspectionDistance(void) { return inspectionDistance; }
EXPORT void SetTransparency(int val) { transparency = val; }
EXPORT int ColorType(void) { return colorType; }
EXPORT int ColorCount(void) { return (int)strlen(colorPallete); }
EXPORT int NaturalBreaks(void) { return naturalBreaks; }
EXPORT int IntervalNumber(void) { return intervalCountByPercent; }
EXPORT const char *ColorPallete(void) { return colorPallete; }
EXPORT const uint16_t *GetDataClassFile(void) { return dataClassFile; }
EXPORT void SetNaturalBreaks(int val) { naturalBreaks = val; }
EXPORT void ReColor(int force) { (void)force; }
EXPORT int IntervalCountByPercent(void) { return intervalCountByPercent; }
EXPORT void SetIntervalCountByPercent(int val) { intervalCountByPercent = val; }
EXPORT void SetColorPallete(const char *val, int len)
{
    if (val == 0 || len < 0) len = 0;
    if (len > (int)sizeof(colorPallete) - 1) len = (int)sizeof(colorPallete) - 1;
    if (len > 0) memcpy(colorPallete, val, (size_t)len);
    colorPallete[len] = 0;
}
EXPORT void SetColorPlaneDepthPercent(int val) { colorPlaneDepthPercent = val; }
EXPORT int ColorPlaneDepthPercent(void) { return colorPlaneDepthPercent; }
EXPORT void SetColorPlaneFlip(int val) { colorPlaneFlip = val; }
EXPORT void SetColorPlane(double a, double b, double c, double d) { colorPlane[0] = a; colorPlane[1] = b; colorPlane[2] = c; colorPlane[3] = d; }
EXPORT int IsOpen(void) { return isOpen; }
EXPORT void DownloadIndexer(const uint16_t *filePath, int pl, const uint16_t *caption, int captionl, const uint16_t *caption1, int caption1l, const uint16_t *title, int titlel, const uint16_t *ds, int dsl, const uint16_t *cs, int csl)
{
    (void)filePath; (void)pl; (void)caption; (void)captionl; (void)caption1; (void)caption1l;
    (void)title; (void)titlel; (void)ds; (void)dsl; (void)cs; (void)csl;
}
EXPORT int PlaneColorFixedSizeEnabled(void) { return planeColorFixedSizeEnabled; }
EXPORT void SetPlaneColorFixedSizeEnabled(int val) { planeColorFixedSizeEnabled = val; }
EXPORT double PlaneColorFixedSize(void) { return planeColorFixedSize; }
EXPORT void SetPlaneColorFixedSize(double val) { planeColorFixedSize = val; }
/* No scans are held: both report failure (0) and leave their outputs untouched. */
EXPORT int GetScanPos(int id, double *posX, double *posY, double *posZ) { (void)id; (void)posX; (void)posY; (void)posZ; return 0; }
EXPORT int GetScanIntensityRanges(int id, short *min, short *max) { (void)id; (void)min; (void)max; return 0; }
EXPORT void Intensities(short *imin, short *imax) { if (imin) *imin = 0; if (imax) *imax = 0; }
EXPORT void Offsets(double *x, double *y, double *z) { if (x) *x = 0; if (y) *y = 0; if (z) *z = 0; }
EXPORT void SetShifted(int val) { shifted = val; }
EXPORT int IsShifted(void) { return shifted; }
EXPORT double GetDataClassVisiblePontCount(int i) { (void)i; return 0; }
EXPORT void GetFeatureExtractionParams(int *m, int *dm, int *cm, int *tolerance, int *vertical, int *autoDetect)
{
    *m = fe[0]; *dm = fe[1]; *cm = fe[2]; *tolerance = fe[3]; *vertical = fe[4]; *autoDetect = fe[5];
}
EXPORT void GetDefaultFeatureExtractionParams(int *m, int *dm, int *cm) { *m = defaultFE[0]; *dm = defaultFE[1]; *cm = defaultFE[2]; }
EXPORT void SetFeatureExtractionParams(int m, int dm, int cm, int tolerance, int vert, int autoDetect)
{
    fe[0] = m; fe[1] = dm; fe[2] = cm; fe[3] = tolerance; fe[4] = vert; fe[5] = autoDetect;
}
/* There is no wizard to show: it reports that nothing was opened. */
EXPORT int OpenProjectWizard(int parentHandle) { (void)parentHandle; return 0; }
EXPORT void CloseProject(int unload) { (void)unload; isOpen = 0; filtered = 0; projectPath[0] = 0; }
EXPORT int OpenProject(const uint16_t *filePath, int pathlen, int shiftedVal)
{
    copyPath(projectPath, filePath, pathlen);
    shifted = shiftedVal;
    isOpen = 1;
    return 1;
}
EXPORT void DoFilter(double *planes, double *planes1m, double *planes10m, double *planes10cm, double *planes100m, int fromExisting)
{
    (void)planes; (void)planes1m; (void)planes10m; (void)planes10cm; (void)planes100m; (void)fromExisting;
    filtered = 1;
}
EXPORT void ResetFilter(void) { filtered = 0; }
EXPORT float *GetWorkingPoints(int *count) { *count = 0; return workingPoints; }
EXPORT uint8_t *GetWorkingColors(int *count) { *count = 0; return workingColors; }
EXPORT short *GetWorkingIntens(int *count) { *count = 0; return workingIntens; }
EXPORT int Register(void) { return 1; }
EXPORT int IsA(void) { return 1; }
EXPORT void *ReadChunk(int *count, int *reading, int *progress, int sorted) { (void)sorted; *count = 0; *reading = 0; *progress = 100; return chunk; }
EXPORT int SetProject(const uint16_t *filePath, int pathlen)
{
    copyPath(projectPath, filePath, pathlen);
    return 1;
}
EXPORT void SetHWND(void *val) { hwndSet = val != 0; }
EXPORT int GetColorForPoint(double *x, double *y, double *z, int *pos) { (void)x; (void)y; (void)z; (void)pos; return 0; }
/* The licence is the licensing module's business; the stand-in grants no days. */
EXPORT int LicenseDaysLeft(void) { return 0; }
EXPORT int GetGradientColorForPoint(double *x, double *y, double *z, int *pos) { (void)x; (void)y; (void)z; (void)pos; return 0; }
