/* Stand-in for the Windows DLL entry points the programs declare (shlwapi, kernel32):
   mapped to this library by <dllmap> in each program's .exe.config. */
#include <stdio.h>
#include <string.h>
#include <sys/stat.h>

/* shlwapi PathIsDirectoryA: non-zero when the path names a folder. */
int PathIsDirectoryA(const char *ruta)
{
    char copia[4096];
    struct stat st;
    size_t i;
    if (ruta == NULL) return 0;
    strncpy(copia, ruta, sizeof copia - 1);
    copia[sizeof copia - 1] = 0;
    for (i = 0; copia[i]; i++) if (copia[i] == '\\') copia[i] = '/';
    return stat(copia, &st) == 0 && S_ISDIR(st.st_mode) ? 16 : 0;
}

/* kernel32 OpenProcess: the process id serves as its handle. */
int OpenProcess(int acceso, int heredar, int pid)
{
    (void)acceso; (void)heredar;
    return pid;
}

/* kernel32 GetExitCodeProcess: 259 (STILL_ACTIVE) while the process runs, else 0. */
int GetExitCodeProcess(int proceso, int *codigo)
{
    char ruta[64], linea[512], *p;
    FILE *f;
    *codigo = 0;
    snprintf(ruta, sizeof ruta, "/proc/%d/stat", proceso);
    f = fopen(ruta, "r");
    if (f == NULL) return 1;
    if (fgets(linea, sizeof linea, f) != NULL && (p = strrchr(linea, ')')) != NULL && p[1] && p[2] != 'Z')
        *codigo = 259;
    fclose(f);
    return 1;
}
