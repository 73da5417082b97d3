/* Stand-in for the one Windows Kernel32 call that the program makes (ModHard.HardSerial):
 * GetVolumeInformationA, built as libKernel32.so beside the program, where Mono finds it.
 * A drive root such as "C:\" stands for "/"; the serial number is the volume's file-system id
 * (statvfs f_fsid), the file-system name comes from the mount table. */
#include <mntent.h>
#include <stdio.h>
#include <string.h>
#include <sys/statvfs.h>

static void copy_out(char *buffer, unsigned int size, const char *text)
{
    if (buffer != NULL && size > 0)
        snprintf(buffer, size, "%s", text);
}

int GetVolumeInformationA(const char *root, char *volume_name, unsigned int volume_name_size,
                          unsigned int *serial, unsigned int *max_component_length,
                          unsigned int *file_system_flags, char *file_system_name,
                          unsigned int file_system_name_size)
{
    char path[4096] = "/";
    struct statvfs info;
    struct mntent *entry;
    FILE *mounts;
    char type[256] = "";
    size_t best = 0;

    if (root != NULL && root[0] != '\0' && root[1] == ':') {
        /* "C:\" and "C:\dir" map to "/" and "/dir" */
        root += (root[2] == '\\' || root[2] == '/') ? 3 : 2;
        strncpy(path + 1, root, sizeof(path) - 2);
    } else if (root != NULL && root[0] != '\0') {
        strncpy(path, root, sizeof(path) - 1);
    }
    for (char *p = path; *p; p++)
        if (*p == '\\') *p = '/';
    if (statvfs(path, &info) != 0)
        return 0;

    /* the longest mount point that holds the path names the file system */
    mounts = setmntent("/proc/self/mounts", "r");
    while (mounts != NULL && (entry = getmntent(mounts)) != NULL) {
        size_t length = strlen(entry->mnt_dir);
        if (strncmp(path, entry->mnt_dir, length) == 0 && (length == 1 || path[length] == '/' || path[length] == '\0') && length >= best) {
            best = length;
            strncpy(type, entry->mnt_type, sizeof(type) - 1);
        }
    }
    if (mounts != NULL)
        endmntent(mounts);

    if (serial != NULL)
        *serial = (unsigned int)(info.f_fsid ^ (info.f_fsid >> 32));
    if (max_component_length != NULL)
        *max_component_length = (unsigned int)info.f_namemax;
    if (file_system_flags != NULL)
        *file_system_flags = 0;
    copy_out(volume_name, volume_name_size, "");
    copy_out(file_system_name, file_system_name_size, type);
    return 1;
}
