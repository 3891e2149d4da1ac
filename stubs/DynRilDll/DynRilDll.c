/* Stand-in for the phone's radio interface library (DynRilDll.dll), which is part of the device:
 * it only keeps the radio status and, in debug mode, writes each call with its value to stderr.
 * Signatures follow Form1's Declare lines: a Visual Basic Long is 64 bits, a Boolean a 4-byte BOOL. */
#include <stdint.h>
#include <stdio.h>

static int debug_mode;
static int64_t radio_status = 1;

void DebugMode(int state)
{
    debug_mode = state;
    if (debug_mode)
        fprintf(stderr, "DynRilDll: DebugMode(%d)\n", state);
}

int NetworkInit(int64_t hInstance)
{
    if (debug_mode)
        fprintf(stderr, "DynRilDll: NetworkInit(%lld)\n", (long long)hInstance);
    return 0;
}

void NetworkDeinit(void)
{
    if (debug_mode)
        fprintf(stderr, "DynRilDll: NetworkDeinit()\n");
}

int32_t SetRadioStatus(int64_t *pdwStatus)
{
    radio_status = *pdwStatus;
    if (debug_mode)
        fprintf(stderr, "DynRilDll: SetRadioStatus(%lld)\n", (long long)radio_status);
    return 0;
}
