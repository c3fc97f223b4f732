/*
 * Stand-in for the Windows DLL entry points the program (and NAudio 1.10's WaveOut) calls through
 * P/Invoke: kernel32 SetThreadExecutionState, user32 GetKeyState/GetWindowLong/SetWindowLong, and
 * winmm waveOutGetVolume/waveOutSetVolume/waveOutGetNumDevs/waveOutOpen/waveOutReset/waveOutClose.
 * Win32.targets builds this one file into a shared library and puts copies of it named
 * libkernel32.so, libuser32.so and libwinmm.so beside the exe, where Mono looks for those DLLs.
 * There is no power manager, keyboard state, window style or sound device behind it: it keeps the
 * values it is given. NAudio's WaveOut finds no output device (waveOutGetNumDevs 0, waveOutOpen
 * MMSYSERR_BADDEVICEID), so NAudio throws its own MmException.
 * Pure C with fixed-width types (pointer-sized arguments as intptr_t), the same on x64 and Arm.
 */
#include <stdint.h>
#include <stddef.h>

#define MMSYSERR_NOERROR 0
#define MMSYSERR_BADDEVICEID 2
#define MMSYSERR_INVALPARAM 11
#define ES_CONTINUOUS 0x80000000u

/* kernel32: Declare Function SetThreadExecutionState Lib "kernel32" (esflags As EXECUTION_STATE
 * [Integer]) As EXECUTION_STATE. Returns the previous state; as on Windows, flags without
 * ES_CONTINUOUS only reset the idle timers once and leave the kept state as it was. */
static uint32_t execution_state = ES_CONTINUOUS;

uint32_t SetThreadExecutionState(uint32_t esFlags)
{
    uint32_t previous = execution_state;
    if (esFlags & ES_CONTINUOUS)
        execution_state = esFlags;
    return previous;
}

/* user32: Declare Function GetKeyState Lib "user32" (nVirtKey As Integer) As Integer.
 * No key is ever held or toggled. */
int32_t GetKeyState(int32_t nVirtKey)
{
    (void)nVirtKey;
    return 0;
}

/* user32: GetWindowLong(hWnd As IntPtr, nIndex As Integer) As Integer and
 * SetWindowLong(hWnd As IntPtr, nIndex As Integer, dwNewLong As Integer) As Integer.
 * One value per window and index, 0 until set; SetWindowLong returns the previous value. A small
 * fixed table: when it is full, the oldest entry makes room. */
#define WINDOW_SLOTS 64
static struct { intptr_t hwnd; int32_t index; int32_t value; int used; } window_longs[WINDOW_SLOTS];
static int window_next;

static int find_window_long(intptr_t hWnd, int32_t nIndex)
{
    for (int i = 0; i < WINDOW_SLOTS; i++)
        if (window_longs[i].used && window_longs[i].hwnd == hWnd && window_longs[i].index == nIndex)
            return i;
    return -1;
}

int32_t GetWindowLong(intptr_t hWnd, int32_t nIndex)
{
    int i = find_window_long(hWnd, nIndex);
    return i < 0 ? 0 : window_longs[i].value;
}

int32_t SetWindowLong(intptr_t hWnd, int32_t nIndex, int32_t dwNewLong)
{
    int i = find_window_long(hWnd, nIndex);
    int32_t previous = 0;
    if (i < 0) {
        i = window_next;
        window_next = (window_next + 1) % WINDOW_SLOTS;
        window_longs[i].hwnd = hWnd;
        window_longs[i].index = nIndex;
        window_longs[i].used = 1;
    } else {
        previous = window_longs[i].value;
    }
    window_longs[i].value = dwNewLong;
    return previous;
}

/* winmm: waveOutGetVolume(hwo As IntPtr, ByRef dwVolume As UInteger) As Integer and
 * waveOutSetVolume(hwo As IntPtr, dwVolume As UInteger) As Integer (NAudio: the same with Integer).
 * One volume is kept (low word left, high word right), full at the start. */
static uint32_t wave_volume = 0xFFFFFFFFu;

int32_t waveOutGetVolume(intptr_t hwo, uint32_t *pdwVolume)
{
    (void)hwo;
    if (pdwVolume == NULL)
        return MMSYSERR_INVALPARAM;
    *pdwVolume = wave_volume;
    return MMSYSERR_NOERROR;
}

int32_t waveOutSetVolume(intptr_t hwo, uint32_t dwVolume)
{
    (void)hwo;
    wave_volume = dwVolume;
    return MMSYSERR_NOERROR;
}

/* winmm, as NAudio 1.10 declares them: waveOutGetNumDevs() As Integer; waveOutOpen(ByRef hWaveOut
 * As IntPtr, uDeviceID As IntPtr, lpFormat As WaveFormat, dwCallback, dwInstance As IntPtr,
 * dwFlags As Integer) As MmResult; waveOutReset(hWaveOut As IntPtr) and waveOutClose(hWaveOut As
 * IntPtr) As MmResult. There is no output device. */
int32_t waveOutGetNumDevs(void)
{
    return 0;
}

int32_t waveOutOpen(intptr_t *phwo, intptr_t uDeviceID, const void *pwfx, intptr_t dwCallback,
                    intptr_t dwInstance, uint32_t fdwOpen)
{
    (void)uDeviceID; (void)pwfx; (void)dwCallback; (void)dwInstance; (void)fdwOpen;
    if (phwo != NULL)
        *phwo = 0;
    return MMSYSERR_BADDEVICEID;
}

int32_t waveOutReset(intptr_t hwo)
{
    (void)hwo;
    return MMSYSERR_NOERROR;
}

int32_t waveOutClose(intptr_t hwo)
{
    (void)hwo;
    return MMSYSERR_NOERROR;
}
