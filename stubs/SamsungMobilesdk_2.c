/* Stand-in for the Samsung Mobile SDK's SamsungMobilesdk_2.dll: the camera flash and the 3D
 * orientation sensor. The flash is told on stderr; the sensor is read from the text file named by
 * the environment variable ORIENTATION_FILE, which holds "heading pitch roll accuracy". */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>

typedef struct {
    int16_t Heading, Pitch, Roll, Accuracy;
} Smi3DOrientationPosition;

#define SMI_SUCCESS 0
/* Returned when there is no sensor reading: the variable is unset or the file can't be read. */
#define SMI_ERROR_DEVICE_NOT_FOUND 0x1001

uint32_t SmiCameraFlashTurnOn(void)
{
    fputs("flash on\n", stderr);
    return SMI_SUCCESS;
}

uint32_t SmiCameraFlashTurnOff(void)
{
    fputs("flash off\n", stderr);
    return SMI_SUCCESS;
}

uint32_t Smi3DOrientationGetPosition(Smi3DOrientationPosition *pos)
{
    const char *path = getenv("ORIENTATION_FILE");
    FILE *file;
    int heading, pitch, roll, accuracy, read;

    if (path == NULL || (file = fopen(path, "r")) == NULL)
        return SMI_ERROR_DEVICE_NOT_FOUND;
    read = fscanf(file, "%d %d %d %d", &heading, &pitch, &roll, &accuracy);
    fclose(file);
    if (read != 4)
        return SMI_ERROR_DEVICE_NOT_FOUND;
    pos->Heading = (int16_t)heading;
    pos->Pitch = (int16_t)pitch;
    pos->Roll = (int16_t)roll;
    pos->Accuracy = (int16_t)accuracy;
    return SMI_SUCCESS;
}
