/* Plain stand-in for the capture SDK's native library, AMESDK.DLL (32-bit addresses, for 003) and
 * AMESDK.X64.DLL (built with -DADDR64, for 001). It is not the real library: it exists so that the
 * parts' declarations can run under Mono, as ../shared/STANDINS.md describes. */
#include "pixels.h"

#ifdef ADDR64
typedef uint64_t ADDR;
#else
typedef uint32_t ADDR;
#endif
