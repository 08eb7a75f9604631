/* FPMatcherDWPFP: FPTest's C wrapper over the DWPFP fingerprint SDK. Each function passes on to
   DWPFP and returns its status, 0 on success. Built with gcc into libFPMatcherDWPFP.so. */
#include <stdint.h>

int64_t DWPFP_MaxTemplateSize(void);
int DWPFP_CreateTemplate(const unsigned char *pImage, int iWidth, int iHeight, signed char *pTemplate, int *piSize);
int DWPFP_Compare(const signed char *pTemplate1, int iSize1, const signed char *pTemplate2, int iSize2, int *piMatch);

int fnGetMaxTemplateSize(int *iMaxSize)
{
    *iMaxSize = (int)DWPFP_MaxTemplateSize();
    return 0;
}

int fnCreateTemplate(const unsigned char *yaImage, int iWidth, int iHeight, signed char *yaTemplate, int *iSize)
{
    return DWPFP_CreateTemplate(yaImage, iWidth, iHeight, yaTemplate, iSize);
}

int fnMatchTemplates(const signed char *yaTemplate1, int iSize1, const signed char *yaTemplate2, int iSize2, int *iMatch)
{
    return DWPFP_Compare(yaTemplate1, iSize1, yaTemplate2, iSize2, iMatch);
}
