/* Stand-in for DWPFP.dll, the fingerprint SDK that FPTest and its FPMatcherDWPFP wrapper call,
   which cannot be had here. A template is the ridge orientation field of the grey image over a
   GRID x GRID grid: per cell, the doubled-angle gradient sums (gx^2 - gy^2, 2 gx gy), scaled to
   signed bytes. Two templates match when their cosine similarity reaches MATCH_THRESHOLD.
   Built with gcc into libDWPFP.so, which Mono loads for "DWPFP.dll". */
#include <math.h>
#include <stdint.h>

#define GRID 16
#define TEMPLATE_SIZE (2 * GRID * GRID)
#define MATCH_THRESHOLD 0.8

int64_t DWPFP_MaxTemplateSize(void)
{
    return TEMPLATE_SIZE;
}

/* Returns 0 with the template and its size, 1 for an image too small, 2 for one with no ridges. */
int DWPFP_CreateTemplate(const unsigned char *pImage, int iWidth, int iHeight, signed char *pTemplate, int *piSize)
{
    double dField[TEMPLATE_SIZE] = {0}, dMax = 0;
    int x, y, i;

    if (iWidth < 2 * GRID || iHeight < 2 * GRID)
        return 1;
    for (y = 1; y < iHeight - 1; y++)
        for (x = 1; x < iWidth - 1; x++) {
            double gx = pImage[y * iWidth + x + 1] - pImage[y * iWidth + x - 1];
            double gy = pImage[(y + 1) * iWidth + x] - pImage[(y - 1) * iWidth + x];
            i = 2 * ((y * GRID / iHeight) * GRID + x * GRID / iWidth);
            dField[i] += gx * gx - gy * gy;
            dField[i + 1] += 2 * gx * gy;
        }
    for (i = 0; i < TEMPLATE_SIZE; i++)
        if (fabs(dField[i]) > dMax)
            dMax = fabs(dField[i]);
    if (dMax == 0)
        return 2;
    for (i = 0; i < TEMPLATE_SIZE; i++)
        pTemplate[i] = (signed char)lround(127 * dField[i] / dMax);
    *piSize = TEMPLATE_SIZE;
    return 0;
}

/* Returns 0 with *piMatch 1 or 0, or 1 when a template has the wrong size. */
int DWPFP_Compare(const signed char *pTemplate1, int iSize1, const signed char *pTemplate2, int iSize2, int *piMatch)
{
    double dDot = 0, dNorm1 = 0, dNorm2 = 0;
    int i;

    if (iSize1 != TEMPLATE_SIZE || iSize2 != TEMPLATE_SIZE)
        return 1;
    for (i = 0; i < TEMPLATE_SIZE; i++) {
        dDot += pTemplate1[i] * pTemplate2[i];
        dNorm1 += pTemplate1[i] * pTemplate1[i];
        dNorm2 += pTemplate2[i] * pTemplate2[i];
    }
    *piMatch = dDot >= MATCH_THRESHOLD * sqrt(dNorm1 * dNorm2);
    return 0;
}
