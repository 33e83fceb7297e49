/* Stand-in for the four setupapi.dll functions that BeldeLio imports, built as libsetupapi.so
 * beside BeldeLio.exe, where Mono's DllImport finds it. The device list is the folder named by
 * SETUPAPI_DEVICE_DIR: each entry is a link named by a device's friendly name, such as
 * "USB-SERIAL CH340 (COM3)", pointing at its tty. An entry whose target is gone is not present.
 * The class GUID and the flags are not looked at: every device in the folder is a port. */
#include <dirent.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

typedef struct {
    uint32_t cbSize;
    unsigned char ClassGuid[16];
    uint32_t DevInst;
    void *Reserved;
} SP_DEVINFO_DATA;

typedef struct {
    struct dirent **entries;
    int count;
} DeviceList;

#define SPDRP_FRIENDLYNAME 12

static const char *folder(void)
{
    const char *dir = getenv("SETUPAPI_DEVICE_DIR");
    return dir ? dir : "";
}

static int present(const struct dirent *entry)
{
    char path[4096];
    struct stat target;
    if (entry->d_name[0] == '.')
        return 0;
    snprintf(path, sizeof path, "%s/%s", folder(), entry->d_name);
    return stat(path, &target) == 0;
}

void *SetupDiGetClassDevs(const void *classGuid, const char *enumerator, void *hwndParent, int32_t flags)
{
    DeviceList *list = calloc(1, sizeof *list);
    list->count = scandir(folder(), &list->entries, present, alphasort);
    if (list->count < 0)
        list->count = 0;
    return list;
}

int SetupDiEnumDeviceInfo(DeviceList *list, int memberIndex, SP_DEVINFO_DATA *data)
{
    if (memberIndex < 0 || memberIndex >= list->count)
        return 0;
    data->DevInst = (uint32_t)memberIndex;
    return 1;
}

int SetupDiGetDeviceRegistryProperty(DeviceList *list, SP_DEVINFO_DATA *data, uint32_t property,
                                     void *regDataType, char *buffer, int bufferSize, int *requiredSize)
{
    const char *name;
    if (property != SPDRP_FRIENDLYNAME || data->DevInst >= (uint32_t)list->count)
        return 0;
    name = list->entries[data->DevInst]->d_name;
    *requiredSize = (int)strlen(name) + 1;
    if (*requiredSize > bufferSize)
        return 0;
    memcpy(buffer, name, (size_t)*requiredSize);
    return 1;
}

int SetupDiDestroyDeviceInfoList(DeviceList *list)
{
    for (int i = 0; i < list->count; i++)
        free(list->entries[i]);
    free(list->entries);
    free(list);
    return 1;
}
