/* Plain stand-in for the video renderer's native library, CVRSDK.X86.DLL (004's declarations) and
 * CVRSDK.X64.DLL (built with -DX64, 005's declarations). It is not the real renderer: it exists so
 * that the parts' declarations can run under Mono, as ../shared/STANDINS.md describes. */
#include "pixels.h"
