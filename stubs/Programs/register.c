/* Stand-in for regsvr32 and reghmf.exe, which register a COM DLL on Windows, or with /u unregister
   it. There is no COM here: it reports the request on stderr instead and ends with 0. */

#include <stdio.h>
#include <string.h>

int main(int argc, char **argv)
{
    const char *name = argv[0], *dll = "", *action = "register";
    for (const char *c = argv[0]; *c; c++)
        if (*c == '/' || *c == '\\')
            name = c + 1;
    for (int i = 1; i < argc; i++)
        if (strcmp(argv[i], "/u") == 0)
            action = "unregister";
        else if (argv[i][0] != '/')
            dll = argv[i];
    fprintf(stderr, "%s: %s %s requested\n", name, action, dll);
    return 0;
}
