/* Stand-in for the two kernel32.dll functions that UtilsAddOn imports, LoadLibrary and
 * FreeLibrary, over dlopen. A Windows module name such as "BassVideo.dll" stands for the
 * stand-in's file "libBassVideo.so" in the same folder; a bare name is looked for beside this
 * file first, as Windows looks in the program's folder. A handle is the pointer-sized dlopen
 * handle, as a Windows module handle is; FreeLibrary refuses one that LoadLibrary did not give. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>

static void *modules[64];

static void *open_module(const char *folder, const char *name)
{
    char path[4096];
    size_t n = strlen(name);
    if (n > 4 && strcasecmp(name + n - 4, ".dll") == 0)
        snprintf(path, sizeof path, "%slib%.*s.so", folder, (int)(n - 4), name);
    else
        snprintf(path, sizeof path, "%s%s", folder, name);
    return dlopen(path, RTLD_NOW);
}

void *LoadLibrary(const char *fileName)
{
    char folder[4096] = "";
    const char *slash = strrchr(fileName, '/');
    void *module = NULL;
    Dl_info self;
    if (slash) {
        snprintf(folder, sizeof folder, "%.*s", (int)(slash + 1 - fileName), fileName);
        fileName = slash + 1;
    } else if (dladdr((void *)LoadLibrary, &self) && strrchr(self.dli_fname, '/')) {
        snprintf(folder, sizeof folder, "%.*s", (int)(strrchr(self.dli_fname, '/') + 1 - self.dli_fname), self.dli_fname);
        module = open_module(folder, fileName);
        folder[0] = 0;
    }
    if (!module)
        module = open_module(folder, fileName);
    if (!module)
        return NULL;
    for (int i = 0; i < 64; i++)
        if (!modules[i])
            return modules[i] = module;
    dlclose(module);
    return NULL;
}

int FreeLibrary(void *hModule)
{
    for (int i = 0; i < 64; i++)
        if (hModule && modules[i] == hModule) {
            dlclose(hModule);
            modules[i] = NULL;
            return 1;
        }
    return 0;
}
