/* Device stand-in for the winmm.dll MIDI output functions (Mono has no winmm): it lists the
   mapper (-1) and one output port (0), and writes every message it is sent, as hex bytes, one line
   each, to the file that the WINMM_LOG environment variable names. A long message is still playing
   when midiOutLongMsg returns: the first unprepare answers MIDIERR_STILLPLAYING, the next one
   writes its bytes. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define MMSYSERR_NOERROR 0
#define MMSYSERR_BADDEVICEID 2
#define MMSYSERR_INVALHANDLE 5
#define MIDIERR_STILLPLAYING 65

#pragma pack(push, 1)
typedef struct {
    int16_t wMid, wPid;
    int32_t vDriverVersion;
    char szPname[32];
    int16_t wTechnology, wVoices, wNotes, wChannelMask;
    int32_t dwSupport;
} MIDIOUTCAPSA;
#pragma pack(pop)

typedef struct {
    unsigned char *lpData;
    int32_t dwBufferLength, dwBytesRecorded;
} MIDIHDR;

static int playing; /* 1: long message sent, 2: unprepare answered still playing */

static const char *port_name(int id)
{
    return id == -1 ? "MIDI Mapper" : id == 0 ? "Stand-in MIDI Out" : NULL;
}

static void write_bytes(const unsigned char *bytes, int count)
{
    const char *path = getenv("WINMM_LOG");
    FILE *f;
    int i;
    if (path == NULL || *path == 0) return;
    f = fopen(path, "a");
    if (f == NULL) return;
    for (i = 0; i < count; i++) fprintf(f, i ? " %02X" : "%02X", bytes[i]);
    fputc('\n', f);
    fclose(f);
}

int midiOutGetNumDevs(void) { return 1; }

int midiOutGetDevCapsA(int id, MIDIOUTCAPSA *caps, int size)
{
    const char *name = port_name(id);
    if (name == NULL) return MMSYSERR_BADDEVICEID;
    memset(caps, 0, sizeof *caps);
    strncpy(caps->szPname, name, sizeof caps->szPname - 1);
    caps->wChannelMask = (int16_t)0xFFFF;
    return MMSYSERR_NOERROR;
}

int midiOutGetDevCaps(intptr_t id, MIDIOUTCAPSA *caps, int size) { return midiOutGetDevCapsA((int)id, caps, size); }

int midiOutOpen(intptr_t *handle, int id, intptr_t callback, intptr_t instance, int flags)
{
    if (port_name(id) == NULL) return MMSYSERR_BADDEVICEID;
    *handle = id + 2; /* never zero */
    return MMSYSERR_NOERROR;
}

int midiOutShortMsg(intptr_t handle, int32_t message)
{
    unsigned char bytes[3] = { message & 0xFF, (message >> 8) & 0xFF, (message >> 16) & 0xFF };
    int kind = bytes[0] & 0xF0;
    if (handle == 0) return MMSYSERR_INVALHANDLE;
    write_bytes(bytes, kind == 0xC0 || kind == 0xD0 ? 2 : 3);
    return MMSYSERR_NOERROR;
}

int midiOutPrepareHeader(intptr_t handle, MIDIHDR *header, int size) { return handle ? MMSYSERR_NOERROR : MMSYSERR_INVALHANDLE; }
int midiOutUnprepareHeader(intptr_t handle, MIDIHDR *header, int size)
{
    if (handle == 0) return MMSYSERR_INVALHANDLE;
    if (playing == 1) { playing = 2; return MIDIERR_STILLPLAYING; }
    if (playing == 2) write_bytes(header->lpData, header->dwBufferLength);
    playing = 0;
    return MMSYSERR_NOERROR;
}

int midiOutLongMsg(intptr_t handle, MIDIHDR *header, int size)
{
    if (handle == 0) return MMSYSERR_INVALHANDLE;
    playing = 1;
    return MMSYSERR_NOERROR;
}

int midiOutClose(intptr_t handle) { playing = 0; return handle ? MMSYSERR_NOERROR : MMSYSERR_INVALHANDLE; }
