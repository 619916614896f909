/* Stand-in for the Windows DLLs user32, kernel32 and advapi32, which can't be had here. Built by
   gcc into libuser32.so, libkernel32.so and libadvapi32.so beside the programs, which Mono loads
   for the code's Declare statements. There are no Windows windows or processes here. */

#include <sys/statvfs.h>

int FindWindowA(const char *class_name, const char *window_name)
{
    return 0; /* no window is found */
}

int GetWindowThreadProcessId(int window, int *process_id)
{
    *process_id = 0;
    return 0;
}

int OpenProcess(int access, int inherit, int process_id)
{
    return 0;
}

int TerminateProcess(int process, int exit_code)
{
    return 0;
}

int CloseHandle(int handle)
{
    return 1;
}

/* The serial number is the root file system's id, so it is this machine's and stays the same. */
int GetVolumeInformationA(const char *root, char *volume_name, int volume_name_size, unsigned int *serial,
                          unsigned int *max_component_length, unsigned int *flags, char *file_system_name,
                          int file_system_name_size)
{
    struct statvfs info;
    if (statvfs("/", &info) != 0)
        return 0;
    *serial = (unsigned int)info.f_fsid;
    return 1;
}
