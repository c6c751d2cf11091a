/*
 * Stand-in for Windows paths (loaded with LD_PRELOAD): the program names its folders the
 * Windows way ("C:\Taltedex_\Atualizacao\..."). Every path given to these libc calls that holds
 * a backslash is rewritten: "\" becomes "/", and a drive "C:" (also when a relative path was
 * made absolute before it, as in "/dir/C:\x") becomes the folder named in UNIDADE_C, or the
 * working folder's "C:" when it is unset. As on Windows, mkdir of such a path also creates its
 * missing parents.
 * It also stands in for the shell opening a web address: Mono runs an address given to
 * Process.Start as a program, so a program path holding "http://" or "https://" is found and,
 * when run, becomes "xdg-open <address>" (the default browser found on PATH).
 * As NTFS does, readdir_r hands over each folder's entries in name order, case-insensitive.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <dirent.h>
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <pthread.h>
#include <stddef.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <sys/types.h>
#include <utime.h>
#include <sys/time.h>
#include <unistd.h>

#define REAL(tipo, nome, ...) \
    static tipo (*real)(__VA_ARGS__); \
    if (!real) real = (tipo (*)(__VA_ARGS__))dlsym(RTLD_NEXT, nome)

static const char *mapear(const char *p, char *buf)
{
    if (!p || !strchr(p, '\\'))
        return p;
    const char *resto = p;
    const char *raiz = NULL;
    for (const char *c = p; c[0]; c++) {
        if ((c[0] == 'C' || c[0] == 'c') && c[1] == ':' && (c[2] == '\\' || c[2] == '\0') &&
            (c == p || c[-1] == '/')) {
            resto = c + 2;
            raiz = getenv("UNIDADE_C");
            if (!raiz || !*raiz)
                raiz = "C:";
        }
    }
    size_t n = 0;
    if (raiz) {
        n = strlen(raiz);
        if (n >= PATH_MAX)
            return p;
        memcpy(buf, raiz, n);
    }
    for (; *resto && n < PATH_MAX - 1; resto++)
        buf[n++] = *resto == '\\' ? '/' : *resto;
    buf[n] = '\0';
    return buf;
}

static void criar_pais(const char *caminho)
{
    REAL(int, "mkdir", const char *, mode_t);
    char parte[PATH_MAX];
    strncpy(parte, caminho, PATH_MAX - 1);
    parte[PATH_MAX - 1] = '\0';
    for (char *c = parte + 1; *c; c++) {
        if (*c == '/') {
            *c = '\0';
            real(parte, 0777);
            *c = '/';
        }
    }
}

int mkdir(const char *p, mode_t m)
{
    REAL(int, "mkdir", const char *, mode_t);
    char b[PATH_MAX];
    const char *q = mapear(p, b);
    if (q != p)
        criar_pais(q);
    return real(q, m);
}

int open(const char *p, int f, ...)
{
    REAL(int, "open", const char *, int, ...);
    char b[PATH_MAX];
    va_list a;
    va_start(a, f);
    mode_t m = (f & (O_CREAT | O_TMPFILE)) ? va_arg(a, mode_t) : 0;
    va_end(a);
    return real(mapear(p, b), f, m);
}

int open64(const char *p, int f, ...)
{
    REAL(int, "open64", const char *, int, ...);
    char b[PATH_MAX];
    va_list a;
    va_start(a, f);
    mode_t m = (f & (O_CREAT | O_TMPFILE)) ? va_arg(a, mode_t) : 0;
    va_end(a);
    return real(mapear(p, b), f, m);
}

FILE *fopen(const char *p, const char *m)
{
    REAL(FILE *, "fopen", const char *, const char *);
    char b[PATH_MAX];
    return real(mapear(p, b), m);
}

#define UM(tipo, nome, ...) \
    { REAL(tipo, #nome, const char *, ##__VA_ARGS__); char b[PATH_MAX]; return real(mapear(p, b) ARGS); }

#define ARGS
int rmdir(const char *p) UM(int, rmdir)
int unlink(const char *p) UM(int, unlink)
int chdir(const char *p) UM(int, chdir)
DIR *opendir(const char *p) UM(DIR *, opendir)
#undef ARGS
static const char *endereco(const char *p)
{
    const char *e = p ? strstr(p, "http://") : NULL;
    return e ? e : (p ? strstr(p, "https://") : NULL);
}

int access(const char *p, int m)
{
    REAL(int, "access", const char *, int);
    char b[PATH_MAX];
    if (endereco(p))
        return 0;
    return real(mapear(p, b), m);
}

int execve(const char *p, char *const argv[], char *const envp[])
{
    REAL(int, "execve", const char *, char *const *, char *const *);
    const char *e = endereco(p);
    if (e) {
        char *navegador[] = {"xdg-open", (char *)e, NULL};
        environ = (char **)envp;
        return execvp("xdg-open", navegador);
    }
    return real(p, argv, envp);
}

#define ARGS , m
int chmod(const char *p, mode_t m) UM(int, chmod, mode_t)
#undef ARGS
#define ARGS , s
int stat(const char *p, struct stat *s)
{
    REAL(int, "stat", const char *, struct stat *);
    char b[PATH_MAX];
    if (endereco(p)) {
        memset(s, 0, sizeof *s);
        s->st_mode = S_IFREG | 0755;
        return 0;
    }
    return real(mapear(p, b), s);
}
int lstat(const char *p, struct stat *s) UM(int, lstat, struct stat *)
int utime(const char *p, const struct utimbuf *s) UM(int, utime, const struct utimbuf *)
int utimes(const char *p, const struct timeval s[2]) UM(int, utimes, const struct timeval *)
char *realpath(const char *p, char *s) UM(char *, realpath, char *)
#undef ARGS
#undef UM

int __xstat64(int v, const char *p, struct stat64 *s)
{
    REAL(int, "__xstat64", int, const char *, struct stat64 *);
    char b[PATH_MAX];
    return real(v, mapear(p, b), s);
}

int __lxstat64(int v, const char *p, struct stat64 *s)
{
    REAL(int, "__lxstat64", int, const char *, struct stat64 *);
    char b[PATH_MAX];
    return real(v, mapear(p, b), s);
}

int utimensat(int d, const char *p, const struct timespec t[2], int f)
{
    REAL(int, "utimensat", int, const char *, const struct timespec *, int);
    char b[PATH_MAX];
    return real(d, mapear(p, b), t, f);
}

int rename(const char *de, const char *para)
{
    REAL(int, "rename", const char *, const char *);
    char b1[PATH_MAX], b2[PATH_MAX];
    return real(mapear(de, b1), mapear(para, b2));
}

/* Mono's System.IO (libmono-native) reads folders with readdir_r: each folder is read whole at
 * its first call, its entries sorted by name comparing letters as uppercase, as NTFS does, and
 * handed over in that order; closedir drops them. */
struct pasta {
    DIR *d;
    struct dirent **itens;
    size_t n, proximo;
    struct pasta *seguinte;
};
static struct pasta *pastas;
static pthread_mutex_t trava = PTHREAD_MUTEX_INITIALIZER;

static int maiuscula(unsigned char c)
{
    return c >= 'a' && c <= 'z' ? c - 'a' + 'A' : c;
}

static int comparar(const void *a, const void *b)
{
    const unsigned char *x = (const unsigned char *)(*(struct dirent *const *)a)->d_name;
    const unsigned char *y = (const unsigned char *)(*(struct dirent *const *)b)->d_name;
    while (*x && maiuscula(*x) == maiuscula(*y))
        x++, y++;
    return maiuscula(*x) - maiuscula(*y);
}

static struct pasta **achar(DIR *d)
{
    struct pasta **p = &pastas;
    while (*p && (*p)->d != d)
        p = &(*p)->seguinte;
    return p;
}

static size_t tamanho(const struct dirent *e)
{
    return offsetof(struct dirent, d_name) + strlen(e->d_name) + 1;
}

int readdir_r(DIR *d, struct dirent *entrada, struct dirent **resultado)
{
    REAL(struct dirent *, "readdir", DIR *);
    pthread_mutex_lock(&trava);
    struct pasta **p = achar(d);
    if (!*p) {
        struct pasta *nova = calloc(1, sizeof *nova);
        size_t capacidade = 0;
        struct dirent *e;
        nova->d = d;
        while ((e = real(d))) {
            if (nova->n == capacidade) {
                capacidade = capacidade ? 2 * capacidade : 64;
                nova->itens = realloc(nova->itens, capacidade * sizeof *nova->itens);
            }
            nova->itens[nova->n] = malloc(sizeof(struct dirent));
            memcpy(nova->itens[nova->n++], e, tamanho(e));
        }
        qsort(nova->itens, nova->n, sizeof *nova->itens, comparar);
        nova->seguinte = pastas;
        pastas = nova;
        p = &pastas;
    }
    struct dirent *e = (*p)->proximo < (*p)->n ? (*p)->itens[(*p)->proximo++] : NULL;
    if (e)
        memcpy(entrada, e, tamanho(e));
    pthread_mutex_unlock(&trava);
    *resultado = e ? entrada : NULL;
    return 0;
}

int closedir(DIR *d)
{
    REAL(int, "closedir", DIR *);
    pthread_mutex_lock(&trava);
    struct pasta **p = achar(d), *velha = *p;
    if (velha) {
        *p = velha->seguinte;
        for (size_t i = 0; i < velha->n; i++)
            free(velha->itens[i]);
        free(velha->itens);
        free(velha);
    }
    pthread_mutex_unlock(&trava);
    return real(d);
}
