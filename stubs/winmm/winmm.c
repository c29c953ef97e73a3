/* Stand-in for the Windows sound device library winmm.dll, built as libwinmm.so beside
 * Bribetro.exe so that Mono finds it for "winmm.dll". It holds only the entry points the
 * program's paths call (MCI sound effects in BgMusicClass, the volume of NAudio's WaveOut),
 * plays nothing and answers success. */
#include <stdint.h>

static uint32_t volume = 0xFFFFFFFFu;

int mciSendString(const void *command, void *returnString, int returnLength, int callback)
{
    (void)command; (void)returnString; (void)returnLength; (void)callback;
    return 0;
}

int mciSendStringW(const void *command, void *returnString, int returnLength, int callback)
{
    return mciSendString(command, returnString, returnLength, callback);
}

int waveOutSetVolume(void *device, uint32_t newVolume)
{
    (void)device;
    volume = newVolume;
    return 0;
}

int waveOutGetVolume(void *device, uint32_t *currentVolume)
{
    (void)device;
    *currentVolume = volume;
    return 0;
}

int waveOutClose(void *device)
{
    (void)device;
    return 0;
}
