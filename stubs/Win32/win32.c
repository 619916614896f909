/* Stand-in for the Windows DLLs user32, kernel32 and advapi32, which can't be had here. Built by
   gcc into libuser32.so, libkernel32.so and libadvapi32.so beside the programs, which Mono loads
   for the code's Declare statements. There are no Windows windows or processes here. */

#include <stdio.h>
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

void *GetCurrentProcess(void)
{
    return (void *)-1; /* the pseudo handle of the calling process */
}

int OpenProcessToken(void *process, int access, void **token)
{
    *token = (void *)1;
    return 1;
}

int LookupPrivilegeValueA(const char *system_name, const char *name, long long *luid)
{
    *luid = 0;
    return 1;
}

int AdjustTokenPrivileges(void *token, int disable_all, void *new_state, int length, void *previous_state,
                          void *return_length)
{
    return 1;
}

/* Reports the request instead of logging off, shutting down or restarting. */
int ExitWindowsEx(unsigned int flags, unsigned int reason)
{
    const char *how = (flags & 0x8) ? "power off" : (flags & 0x2) ? "reboot" : (flags & 0x1) ? "shut down" : "log off";
    fprintf(stderr, "ExitWindowsEx: %s%s requested (flags 0x%x)\n", how, (flags & 0x4) ? ", forced" : "", flags);
    return 1;
}

/* Reports the hotkey instead of registering it; no key press reaches the program here. */
int RegisterHotKey(void *window, int id, unsigned int modifiers, unsigned int key)
{
    fprintf(stderr, "RegisterHotKey: id %d, modifiers %u, key 0x%X\n", id, modifiers, key);
    return 1;
}

int UnregisterHotKey(void *window, int id)
{
    return 1;
}
