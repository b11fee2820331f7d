/* Stand-in for the CH341 port driver's CH341PT.DLL (Mono loads it as libCH341PT.so): a port
 * belongs to the CH341 when it is the port that TH1000_PORT names (3 when unset), written as
 * "COMn" or "\\.\COMn". */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

int CH341PtNameIsCH341(const char *portName)
{
    const char *value = getenv("TH1000_PORT");
    char own[32];

    snprintf(own, sizeof own, "COM%d", value && *value ? atoi(value) : 3);
    if (strncmp(portName, "\\\\.\\", 4) == 0)
        portName += 4;
    return strcmp(portName, own) == 0;
}
