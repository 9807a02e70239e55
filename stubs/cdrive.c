/*
 * Stand-in per Windows: il disco C: e la finestra della console.
 * Libreria caricata con LD_PRELOAD. In ogni percorso che contiene "C:\" o "C:/"
 * toglie tutto fino a "C:" compreso e trasforma "\" in "/", quindi
 * "/qualsiasi/cwd/C:\fatt_elett\x" diventa "/fatt_elett/x".
 * Esporta anche GetConsoleWindow e ShowWindow (kernel32/user32) per hideConsole.
 * In execve avvia un .exe con la copia di mono che ne porta il nome (vedi execve qui sotto).
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <fcntl.h>
#include <limits.h>
#include <stdarg.h>
#include <stdio.h>
#include <string.h>
#include <unistd.h>
#include <dirent.h>
#include <sys/stat.h>
#include <utime.h>

static const char *mappa(const char *p, char *buf)
{
    const char *c;
    if (p == NULL || ((c = strstr(p, "C:\\")) == NULL && (c = strstr(p, "C:/")) == NULL))
        return p;
    snprintf(buf, PATH_MAX, "%s", c + 2);
    for (char *s = buf; *s; s++)
        if (*s == '\\')
            *s = '/';
    return buf;
}

#define REALE(ret, nome, ...) \
    static ret (*reale)(__VA_ARGS__); \
    if (!reale) reale = (ret (*)(__VA_ARGS__))dlsym(RTLD_NEXT, #nome); \
    char buf[PATH_MAX]

/* funzioni con un percorso e un secondo argomento x di tipo T */
#define UN_PERCORSO(ret, nome, T) \
    ret nome(const char *p, T x) { REALE(ret, nome, const char *, T); return reale(mappa(p, buf), x); }

#define OPEN(nome) \
    int nome(const char *p, int flags, ...) { \
        mode_t m = 0; va_list ap; va_start(ap, flags); \
        if (flags & (O_CREAT | O_TMPFILE)) { m = va_arg(ap, mode_t); } \
        va_end(ap); \
        REALE(int, nome, const char *, int, mode_t); return reale(mappa(p, buf), flags, m); }
OPEN(open)
OPEN(open64)

#define OPENAT(nome) \
    int nome(int d, const char *p, int flags, ...) { \
        mode_t m = 0; va_list ap; va_start(ap, flags); \
        if (flags & (O_CREAT | O_TMPFILE)) { m = va_arg(ap, mode_t); } \
        va_end(ap); \
        REALE(int, nome, int, const char *, int, mode_t); return reale(d, mappa(p, buf), flags, m); }
OPENAT(openat)
OPENAT(openat64)

UN_PERCORSO(FILE *, fopen, const char *)
UN_PERCORSO(FILE *, fopen64, const char *)
UN_PERCORSO(int, stat, struct stat *)
UN_PERCORSO(int, lstat, struct stat *)
UN_PERCORSO(int, stat64, struct stat64 *)
UN_PERCORSO(int, lstat64, struct stat64 *)
UN_PERCORSO(int, access, int)
UN_PERCORSO(int, mkdir, mode_t)
UN_PERCORSO(int, chmod, mode_t)
UN_PERCORSO(int, truncate, off_t)
UN_PERCORSO(int, utime, const struct utimbuf *)
UN_PERCORSO(char *, realpath, char *)

int rmdir(const char *p) { REALE(int, rmdir, const char *); return reale(mappa(p, buf)); }
int unlink(const char *p) { REALE(int, unlink, const char *); return reale(mappa(p, buf)); }
int chdir(const char *p) { REALE(int, chdir, const char *); return reale(mappa(p, buf)); }
DIR *opendir(const char *p) { REALE(DIR *, opendir, const char *); return reale(mappa(p, buf)); }

#define DUE_PERCORSI(nome) \
    int nome(const char *a, const char *b) { \
        char buf2[PATH_MAX]; REALE(int, nome, const char *, const char *); \
        return reale(mappa(a, buf), mappa(b, buf2)); }
DUE_PERCORSI(rename)
DUE_PERCORSI(link)
DUE_PERCORSI(symlink)

int fstatat(int d, const char *p, struct stat *s, int f)
{ REALE(int, fstatat, int, const char *, struct stat *, int); return reale(d, mappa(p, buf), s, f); }
int fstatat64(int d, const char *p, struct stat64 *s, int f)
{ REALE(int, fstatat64, int, const char *, struct stat64 *, int); return reale(d, mappa(p, buf), s, f); }
int faccessat(int d, const char *p, int m, int f)
{ REALE(int, faccessat, int, const char *, int, int); return reale(d, mappa(p, buf), m, f); }
int utimensat(int d, const char *p, const struct timespec t[2], int f)
{ REALE(int, utimensat, int, const char *, const struct timespec *, int); return reale(d, mappa(p, buf), t, f); }
int statx(int d, const char *p, int f, unsigned int m, struct statx *s)
{ REALE(int, statx, int, const char *, int, unsigned int, struct statx *); return reale(d, mappa(p, buf), f, m, s); }

/* Su Windows il .exe che un programma avvia e' un processo con il nome del .exe; Mono invece lo avvia
 * con il proprio eseguibile. Se accanto a quell'eseguibile c'e' una copia di mono con il nome del .exe
 * (avvia.sh le crea in /fatt_elett/mono/), avvia quella: Process.GetProcessesByName trova il programma. */
int execve(const char *p, char *const argv[], char *const envp[])
{
    REALE(int, execve, const char *, char *const *, char *const *);
    const char *exe = argv[0] != NULL ? argv[1] : NULL, *fine = strrchr(p, '/');
    size_t n = exe != NULL ? strlen(exe) : 0;
    if (fine != NULL && n > 4 && strcmp(exe + n - 4, ".exe") == 0) {
        const char *nome = exe + n - 4;
        while (nome > exe && nome[-1] != '/' && nome[-1] != '\\')
            nome--;
        snprintf(buf, PATH_MAX, "%.*s/%.*s", (int)(fine - p), p, (int)(exe + n - 4 - nome), nome);
        if (access(buf, X_OK) == 0) {
            /* Mono prende il nome di un processo da argv[0] e, per se stesso, dal percorso del .exe,
             * che deve essere quello di Linux */
            size_t c = 0;
            char buf2[PATH_MAX];
            while (argv[c] != NULL)
                c++;
            char *copia[c + 1];
            memcpy(copia, argv, (c + 1) * sizeof *argv);
            copia[0] = buf;
            copia[1] = (char *)mappa(exe, buf2);
            return reale(buf, copia, envp);
        }
    }
    return reale(p, argv, envp);
}

/* La finestra della console: c'e' quando l'uscita e' un terminale; ShowWindow ne tiene lo stato. */
static int visibile = 1;

void *GetConsoleWindow(void)
{
    return isatty(STDOUT_FILENO) ? (void *)1 : NULL;
}

int ShowWindow(void *finestra, int comando)
{
    int prima = visibile;
    if (finestra == NULL)
        return 0;
    visibile = comando != 0; /* SW_HIDE = 0 */
    return prima;
}
