/* Stand-in for SPL_ASO15.dll, the native library of the ZPM reader (a device), built as
 * libSPL_ASO15.so: only the functions hamsterZPM declares. The finger on the reader is the binary
 * PGM (P5) image named by FINGER_IMAGE; unset or unreadable means no finger. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define TEMPLATE_SIZE 498
#define ERR_NOT_USBDEV -6
#define ERR_FP_TIMEOUT -10
#define ERR_BAD_QUALITY -11
#define ERR_FAIL_GEN -12

static int initialized;
static unsigned char *image;
static long pixels;
static int pressed;

static void release(void) {
    free(image);
    image = NULL;
    pixels = 0;
    pressed = 0;
}

int SFEP_Initialize(void) { initialized = 1; return 0; }

int SFEP_Uninitialize(void) { release(); initialized = 0; return 0; }

int SFEP_SetConfig(void *hwnd) { return initialized ? 0 : ERR_NOT_USBDEV; }

/* Reads the finger: width, height and maximum gray, then one byte a pixel. */
int SFEP_CaptureFingerImage(unsigned int timeout) {
    const char *name = getenv("FINGER_IMAGE");
    FILE *f = name ? fopen(name, "rb") : NULL;
    int width, height, max;
    release();
    if (!f) return ERR_FP_TIMEOUT;
    if (fscanf(f, "P5 %d %d %d", &width, &height, &max) == 3 && fgetc(f) != EOF && width > 0 && height > 0) {
        image = malloc((size_t)width * height);
        if (fread(image, 1, (size_t)width * height, f) == (size_t)width * height) pixels = (long)width * height;
    }
    fclose(f);
    if (!pixels) { release(); return ERR_FP_TIMEOUT; }
    pressed = 1;
    return 0;
}

/* One template: the image split into TEMPLATE_SIZE runs, each run's mean gray. A flat image has
 * no ridges and gives ERR_BAD_QUALITY. The finger counts as lifted once its template is made. */
int SFEP_CreateTemplate(unsigned char *tmpl) {
    long i, p, lo, hi, sum;
    unsigned char min = 255, max = 0;
    if (!pixels) return ERR_FAIL_GEN;
    pressed = 0;
    for (p = 0; p < pixels; p++) {
        if (image[p] < min) min = image[p];
        if (image[p] > max) max = image[p];
    }
    if (max - min < 8) return ERR_BAD_QUALITY;
    for (i = 0; i < TEMPLATE_SIZE; i++) {
        lo = i * pixels / TEMPLATE_SIZE;
        hi = (i + 1) * pixels / TEMPLATE_SIZE;
        if (hi <= lo) hi = lo + 1;
        for (sum = 0, p = lo; p < hi && p < pixels; p++) sum += image[p];
        tmpl[i] = (unsigned char)(sum / (hi - lo));
    }
    return 0;
}

/* Merges the three templates that lie back to back into one: the mean of each byte. */
int SFEP_GetTemplateForRegister(const unsigned char *tmpls, unsigned char *reg) {
    int i;
    for (i = 0; i < TEMPLATE_SIZE; i++)
        reg[i] = (unsigned char)((tmpls[i] + tmpls[TEMPLATE_SIZE + i] + tmpls[2 * TEMPLATE_SIZE + i]) / 3);
    return 0;
}

int SFEP_IsFingerPress(void) { return pressed; }

void SFEP_FpCancel(void) { pressed = 0; }
