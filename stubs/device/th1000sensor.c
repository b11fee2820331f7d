/* Stand-in for the sensor's Windows library TH1000Sensor.dll (Mono loads it as
 * libTH1000Sensor.so). There is no device here: the readings come from a text file.
 *   TH1000_READINGS  file of "thermocouple environment" pairs in degrees C, one pair a line;
 *                    each GetTH1000Too call hands out the next pair, and the last one again at
 *                    the end of the file
 *   TH1000_PORT      the COM port number that InitSensor finds (3 when unset; 0 no device,
 *                    -1 open error)
 *   TH1000_ERROR     the code that GetLastErr reports (0 when unset) */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

static int port(void)
{
    const char *value = getenv("TH1000_PORT");
    return value && *value ? atoi(value) : 3;
}

int InitSensor(int reserved, int *portNumber)
{
    (void)reserved;
    *portNumber = port();
    return *portNumber > 0 ? 1 : *portNumber;
}

int GetLastErr(void)
{
    const char *value = getenv("TH1000_ERROR");
    return value ? atoi(value) : 0;
}

unsigned char ReadValue(int address)
{
    return address == 88 && port() > 0 ? 91 : 0;
}

void GetTH1000Too(double *thermocouple, double *environment)
{
    static char file[4096];
    static long next;
    const char *name = getenv("TH1000_READINGS");
    char line[256];
    double t, e;
    long index = 0;
    FILE *readings;

    if (!name || !(readings = fopen(name, "r")))
        return;
    if (strcmp(name, file) != 0) {
        snprintf(file, sizeof file, "%s", name);
        next = 0;
    }
    while (index <= next && fgets(line, sizeof line, readings)) {
        if (sscanf(line, "%lf %lf", &t, &e) == 2) {
            *thermocouple = t;
            *environment = e;
            index++;
        }
    }
    fclose(readings);
    if (index > next)
        next++;
}
