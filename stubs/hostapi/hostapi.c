/*
 * STAND-IN, not the real thing: a small replacement for the payroll program's native library
 * (R2PApi.dll) and for the payroll window around it, which cannot be had here. It is written
 * from the callers in this repository (the R2PAPI classes of RPlatnikMacros, Import_UI and
 * RPlatnikAPI) and keeps its data in SQLite (dane.db, made from dane.sql in the connected folder).
 * Only the members that a job calls are here; what the payroll window would show is printed as
 * "host: " lines.
 * Settings: HOSTAPI_DRIVE_C (where c:\ points), HOSTAPI_EVENTS and HOSTAPI_LOG (add-on host).
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <fcntl.h>
#include <math.h>
#include <poll.h>
#include <sqlite3.h>
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

typedef int BOOL; /* a 4-byte Win32 BOOL, as the callers marshal bool */
typedef long long i64;

static sqlite3 *db;
static char lasterr[1024];
static int logged, firm, ecp_day;
static i64 card; /* the current work card (GetKartaPracy) */

enum { BROWSE, EDIT, INSERT };
#define MAXCUR 256
#define MAXF 64
typedef struct { char name[64]; sqlite3_value *v; } Field;
typedef struct {
    int used, n, pos, bof, eof, state, nf;
    char table[64], *filter;
    i64 *rows;
    Field f[MAXF];
} Cursor;
static Cursor cur[MAXCUR];
static int last_prac, last_umowy; /* the PRACOWNICY / UMOWY ZLECENIA cursor opened or moved last */

static BOOL fail(const char *fmt, ...)
{
    va_list a;
    va_start(a, fmt);
    vsnprintf(lasterr, sizeof lasterr, fmt, a);
    va_end(a);
    return 0;
}

static void put(char *buf, const char *s)
{
    if (buf) snprintf(buf, 4096, "%s", s ? s : "");
}

/* ---- dates: OLE Automation days, 0 = 1899-12-30 ---- */
static i64 days_from_civil(i64 y, int m, int d)
{
    y -= m <= 2;
    i64 era = (y >= 0 ? y : y - 399) / 400, yoe = y - era * 400;
    i64 doy = (153 * (m + (m > 2 ? -3 : 9)) + 2) / 5 + d - 1, doe = yoe * 365 + yoe / 4 - yoe / 100 + doy;
    return era * 146097 + doe - 719468 + 25569;
}

static int year_of(double oa)
{
    i64 z = (i64)floor(oa) - 25569 + 719468, era = (z >= 0 ? z : z - 146096) / 146097, doe = z - era * 146097;
    i64 yoe = (doe - doe / 1460 + doe / 36524 - doe / 146096) / 365, doy = doe - (365 * yoe + yoe / 4 - yoe / 100);
    i64 mp = (5 * doy + 2) / 153;
    return (int)(yoe + era * 400 + (mp >= 10));
}

static int weekdays(i64 from, i64 to) /* Monday to Friday days in [from, to] */
{
    int n = 0;
    for (i64 d = from; d <= to; d++) n += ((d % 7) + 7) % 7 >= 2; /* day 0 was a Saturday */
    return n;
}

/* ---- SQLite helpers ---- */
static sqlite3_stmt *prep(const char *fmt, ...)
{
    char sql[4096];
    sqlite3_stmt *st = NULL;
    va_list a;
    va_start(a, fmt);
    vsnprintf(sql, sizeof sql, fmt, a);
    va_end(a);
    if (sqlite3_prepare_v2(db, sql, -1, &st, NULL) != SQLITE_OK) fail("%s", sqlite3_errmsg(db));
    return st;
}

static int has_col(const char *t, const char *col)
{
    if (!col || strpbrk(col, "[]") || strpbrk(t, "[]")) return 0;
    sqlite3_stmt *st = prep("SELECT [%s] FROM [%s] LIMIT 0", col, t);
    sqlite3_finalize(st);
    return st != NULL;
}

static i64 one_int(sqlite3_stmt *st, i64 dflt) /* steps once, finalizes */
{
    i64 r = dflt;
    if (st && sqlite3_step(st) == SQLITE_ROW) r = sqlite3_column_int64(st, 0);
    sqlite3_finalize(st);
    return r;
}

static sqlite3_value *make(int type, i64 i, double d, const char *s)
{
    sqlite3_stmt *st = prep("SELECT ?1");
    if (type == SQLITE_INTEGER) sqlite3_bind_int64(st, 1, i);
    else if (type == SQLITE_FLOAT) sqlite3_bind_double(st, 1, d);
    else if (type == SQLITE_TEXT) sqlite3_bind_text(st, 1, s ? s : "", -1, SQLITE_TRANSIENT);
    sqlite3_step(st);
    sqlite3_value *v = sqlite3_value_dup(sqlite3_column_value(st, 0));
    sqlite3_finalize(st);
    return v;
}

/* ---- cursors and context ---- */
static Cursor *C(int h)
{
    if (h < 1 || h > MAXCUR || !cur[h - 1].used) return (Cursor *)(intptr_t)fail("Nieprawidłowy uchwyt tabeli: %d", h);
    return &cur[h - 1];
}

static i64 row_of(int h)
{
    Cursor *c = (h >= 1 && h <= MAXCUR && cur[h - 1].used) ? &cur[h - 1] : NULL;
    return c && c->n ? c->rows[c->pos] : 0;
}

static i64 employee(void) { return row_of(last_prac); }

static void touch(int h)
{
    if (!strcmp(cur[h - 1].table, "PRACOWNICY")) last_prac = h;
    if (!strcmp(cur[h - 1].table, "UMOWY ZLECENIA")) last_umowy = h;
}

static void clear_pending(Cursor *c)
{
    for (int i = 0; i < c->nf; i++) sqlite3_value_free(c->f[i].v);
    c->nf = 0;
    c->state = BROWSE;
}

static BOOL requery(Cursor *c)
{
    char sql[4096];
    i64 bind[4];
    int nb = 0;
    i64 keep = c->n ? c->rows[c->pos] : 0;
    snprintf(sql, sizeof sql, "SELECT rowid FROM [%s] WHERE 1", c->table);
    if (!strcmp(c->table, "FIRMY")) strcat(sql, " AND X_I=?"), bind[nb++] = firm;
    if (has_col(c->table, "FIRMA_X_I")) strcat(sql, " AND FIRMA_X_I=?"), bind[nb++] = firm;
    if (has_col(c->table, "PRAC_X_I")) strcat(sql, " AND PRAC_X_I=?"), bind[nb++] = employee();
    if (!strcmp(c->table, "EWIDENCJA CZASU PRACY"))
        strcat(sql, " AND X_I_KARTY=? AND DZIEN=?"), bind[nb++] = card, bind[nb++] = ecp_day;
    if (c->filter && *c->filter) snprintf(sql + strlen(sql), sizeof sql - strlen(sql), " AND (%s)", c->filter);
    strcat(sql, " ORDER BY rowid");
    sqlite3_stmt *st = prep("%s", sql);
    if (!st) return 0;
    for (int i = 0; i < nb; i++) sqlite3_bind_int64(st, i + 1, bind[i]);
    c->n = c->pos = 0;
    while (sqlite3_step(st) == SQLITE_ROW) {
        c->rows = realloc(c->rows, sizeof(i64) * (c->n + 1));
        if (sqlite3_column_int64(st, 0) == keep) c->pos = c->n;
        c->rows[c->n++] = sqlite3_column_int64(st, 0);
    }
    sqlite3_finalize(st);
    c->bof = 1;
    c->eof = c->n == 0;
    return 1;
}

static void close_cursor(Cursor *c)
{
    clear_pending(c);
    free(c->rows);
    free(c->filter);
    memset(c, 0, sizeof *c);
}

static Field *pending(Cursor *c, const char *name)
{
    for (int i = 0; i < c->nf; i++)
        if (!strcasecmp(c->f[i].name, name)) return &c->f[i];
    return NULL;
}

/* The field's value as the caller sees it: a pending value, else the current row's. */
static sqlite3_value *get(int h, const char *name)
{
    Cursor *c = C(h);
    if (!c) return NULL;
    if (!has_col(c->table, name)) return (sqlite3_value *)(intptr_t)fail("Nie ma pola %s w tabeli %s", name, c->table);
    Field *f = pending(c, name);
    if (f) return sqlite3_value_dup(f->v);
    if (c->state == INSERT || !c->n) return make(SQLITE_NULL, 0, 0, NULL);
    sqlite3_stmt *st = prep("SELECT [%s] FROM [%s] WHERE rowid=?", name, c->table);
    sqlite3_bind_int64(st, 1, c->rows[c->pos]);
    sqlite3_step(st);
    sqlite3_value *v = sqlite3_value_dup(sqlite3_column_value(st, 0));
    sqlite3_finalize(st);
    return v;
}

static int pesel_ok(const char *p)
{
    static const int w[] = {1, 3, 7, 9, 1, 3, 7, 9, 1, 3};
    int s = 0;
    if (strlen(p) != 11) return 0;
    for (int i = 0; i < 11; i++)
        if (p[i] < '0' || p[i] > '9') return 0;
    for (int i = 0; i < 10; i++) s += (p[i] - '0') * w[i];
    return (10 - s % 10) % 10 == p[10] - '0';
}

static BOOL set(int h, const char *name, sqlite3_value *v)
{
    Cursor *c = C(h);
    BOOL ok = 0;
    if (!c) ;
    else if (c->state == BROWSE) fail("Tabela %s nie jest w trybie edycji", c->table);
    else if (!has_col(c->table, name)) fail("Nie ma pola %s w tabeli %s", name, c->table);
    else if (!strcasecmp(name, "PESEL") && *(const char *)sqlite3_value_text(v) && !pesel_ok((const char *)sqlite3_value_text(v)))
        fail("Nieprawidłowy numer PESEL: %s", sqlite3_value_text(v));
    else {
        sqlite3_value *od = !strcasecmp(name, "Do") ? get(h, "Od") : NULL;
        if (od && sqlite3_value_type(od) != SQLITE_NULL && sqlite3_value_double(v) < sqlite3_value_double(od))
            fail("Data zakończenia nie może być wcześniejsza niż data rozpoczęcia");
        else if (pending(c, name) || c->nf < MAXF) {
            Field *f = pending(c, name);
            if (!f) f = &c->f[c->nf++], snprintf(f->name, sizeof f->name, "%s", name);
            else sqlite3_value_free(f->v);
            f->v = v;
            v = NULL;
            ok = 1;
        }
        sqlite3_value_free(od);
    }
    sqlite3_value_free(v);
    return ok;
}

static void fill(Cursor *c, const char *name, i64 value) /* a link column the caller left empty */
{
    if (has_col(c->table, name) && !pending(c, name) && c->nf < MAXF) {
        snprintf(c->f[c->nf].name, sizeof c->f[c->nf].name, "%s", name);
        c->f[c->nf++].v = make(SQLITE_INTEGER, value, 0, NULL);
    }
}

static BOOL write_row(Cursor *c, i64 rowid)
{
    char sql[4096];
    int len;
    if (rowid) {
        len = snprintf(sql, sizeof sql, "UPDATE [%s] SET rowid=rowid", c->table);
        for (int i = 0; i < c->nf; i++) len += snprintf(sql + len, sizeof sql - len, ",[%s]=?", c->f[i].name);
        snprintf(sql + len, sizeof sql - len, " WHERE rowid=%lld", rowid);
    } else {
        len = snprintf(sql, sizeof sql, "INSERT INTO [%s] (", c->table);
        for (int i = 0; i < c->nf; i++) len += snprintf(sql + len, sizeof sql - len, "%s[%s]", i ? "," : "", c->f[i].name);
        len += snprintf(sql + len, sizeof sql - len, ") VALUES (");
        for (int i = 0; i < c->nf; i++) len += snprintf(sql + len, sizeof sql - len, "%s?", i ? "," : "");
        snprintf(sql + len, sizeof sql - len, ")");
    }
    sqlite3_stmt *st = prep("%s", sql);
    if (!st) return 0;
    for (int i = 0; i < c->nf; i++) sqlite3_bind_value(st, i + 1, c->f[i].v);
    int rc = sqlite3_step(st);
    sqlite3_finalize(st);
    if (rc != SQLITE_DONE) return fail("%s", sqlite3_errmsg(db));
    if (!rowid) {
        c->rows = realloc(c->rows, sizeof(i64) * (c->n + 1));
        c->rows[c->n] = sqlite3_last_insert_rowid(db);
        c->pos = c->n++;
        c->bof = c->eof = 0;
    }
    return 1;
}

/* ---- connection ---- */
static void close_all(void)
{
    for (int i = 0; i < MAXCUR; i++)
        if (cur[i].used) close_cursor(&cur[i]);
    last_prac = last_umowy = 0;
}

static void hostpath(const char *in, char *out, size_t n)
{
    const char *drive = getenv("HOSTAPI_DRIVE_C");
    if ((in[0] == 'c' || in[0] == 'C') && in[1] == ':') snprintf(out, n, "%s/%s", drive ? drive : "", in + 2);
    else snprintf(out, n, "%s", in);
    for (char *p = out; *p; p++)
        if (*p == '\\') *p = '/';
}

BOOL ConnectBin(const char *IniPath)
{
    char dir[4096], path[4200], *sql = NULL;
    struct stat st;
    close_all();
    if (db) sqlite3_close(db);
    db = NULL;
    logged = firm = 0;
    hostpath(IniPath ? IniPath : "", dir, sizeof dir);
    if (stat(dir, &st) != 0 || !S_ISDIR(st.st_mode)) return fail("Nie można połączyć się z bazą: brak katalogu %s", IniPath);
    snprintf(path, sizeof path, "%s/dane.db", dir);
    if (stat(path, &st) != 0) {
        snprintf(path, sizeof path, "%s/dane.sql", dir);
        FILE *f = fopen(path, "rb");
        if (!f) return fail("Nie można połączyć się z bazą: brak pliku dane.sql w katalogu %s", IniPath);
        fseek(f, 0, SEEK_END);
        long len = ftell(f);
        rewind(f);
        sql = calloc(1, len + 1);
        if (fread(sql, 1, len, f) != (size_t)len) len = 0;
        fclose(f);
        snprintf(path, sizeof path, "%s/dane.db", dir);
    }
    if (sqlite3_open(path, &db) != SQLITE_OK || (sql && sqlite3_exec(db, sql, NULL, NULL, NULL) != SQLITE_OK)) {
        fail("Nie można połączyć się z bazą: %s", sqlite3_errmsg(db));
        sqlite3_close(db);
        db = NULL;
        if (sql) unlink(path);
        free(sql);
        return 0;
    }
    free(sql);
    return 1;
}

BOOL GetLastError(char *Value)
{
    put(Value, lasterr);
    return 1;
}

int LoginUser(const char *UserName, const char *UserPassword)
{
    if (!db) return fail("Brak połączenia z bazą");
    sqlite3_stmt *st = prep("SELECT 1 FROM UZYTKOWNICY WHERE UPPER(NAZWA)=UPPER(?1) AND COALESCE(HASLO,'')=?2");
    sqlite3_bind_text(st, 1, UserName ? UserName : "", -1, SQLITE_TRANSIENT);
    sqlite3_bind_text(st, 2, UserPassword ? UserPassword : "", -1, SQLITE_TRANSIENT);
    logged = one_int(st, 0) != 0;
    return logged ? 1 : fail("Nieprawidłowa nazwa użytkownika lub hasło");
}

int LoginUserAsProgram(void)
{
    if (!db) return fail("Brak połączenia z bazą");
    return logged = 1;
}

BOOL LogoffUser(const char *UserName)
{
    (void)UserName;
    logged = firm = 0;
    return 1;
}

BOOL ConnectDaneX(int FirmIde)
{
    if (!db || !logged) return fail("Użytkownik nie jest zalogowany");
    sqlite3_stmt *st = prep("SELECT 1 FROM FIRMY WHERE X_I=?");
    sqlite3_bind_int(st, 1, FirmIde);
    if (!one_int(st, 0)) return fail("Nie ma firmy o numerze %d", FirmIde);
    firm = FirmIde;
    return 1;
}

/* ---- tables ---- */
int OpenTableEx(const char *TableName, BOOL DisableAfterOpen, const char *Filter)
{
    (void)DisableAfterOpen;
    if (!db || !firm) return fail("Brak połączenia z danymi firmy");
    sqlite3_stmt *st = prep("SELECT 1 FROM sqlite_master WHERE type='table' AND name=?");
    sqlite3_bind_text(st, 1, TableName, -1, SQLITE_TRANSIENT);
    if (!one_int(st, 0) || strlen(TableName) >= 64) return fail("Nie ma tabeli %s", TableName);
    for (int h = 1; h <= MAXCUR; h++) {
        Cursor *c = &cur[h - 1];
        if (c->used) continue;
        c->used = 1;
        strcpy(c->table, TableName);
        c->filter = Filter ? strdup(Filter) : NULL;
        if (!requery(c)) {
            close_cursor(c);
            return 0;
        }
        touch(h);
        return h;
    }
    return fail("Za dużo otwartych tabel");
}

int OpenTable(const char *TableName, BOOL DisableAfterOpen) { return OpenTableEx(TableName, DisableAfterOpen, NULL); }

void TableClose(int Handle)
{
    if (C(Handle)) close_cursor(&cur[Handle - 1]);
}

void CloseAllTables(void) { close_all(); }

int TableRecordCount(int Handle)
{
    Cursor *c = C(Handle);
    return c ? c->n : 0;
}

static void move(int h, int to) /* -2 first, 2 last, -1 prior, 1 next */
{
    Cursor *c = C(h);
    if (!c) return;
    if (to == -2) c->pos = 0, c->bof = 1, c->eof = !c->n;
    else if (to == 2) c->pos = c->n ? c->n - 1 : 0, c->eof = 1, c->bof = !c->n;
    else if (to == 1 && c->pos < c->n - 1) c->pos++, c->bof = c->eof = 0;
    else if (to == 1) c->eof = 1;
    else if (c->pos > 0) c->pos--, c->bof = c->eof = 0;
    else c->bof = 1;
    touch(h);
}

void TableFirst(int Handle) { move(Handle, -2); }
void TableLast(int Handle) { move(Handle, 2); }
void TableNext(int Handle) { move(Handle, 1); }
void TablePrior(int Handle) { move(Handle, -1); }

BOOL TableBOF(int Handle)
{
    Cursor *c = C(Handle);
    return c ? c->bof : 1;
}

BOOL TableEOF(int Handle)
{
    Cursor *c = C(Handle);
    return c ? c->eof : 1;
}

void TableRefresh(int Handle, BOOL Lookups, BOOL Force)
{
    (void)Lookups, (void)Force;
    if (C(Handle)) requery(&cur[Handle - 1]);
}

/* A VARIANT as Mono passes an object marshalled as UnmanagedType.Struct (24 bytes on 64 bits). */
typedef struct {
    uint16_t vt, r1, r2, r3;
    union { int16_t i2; int32_t i4; double r8; void *p; } u;
    void *rec;
} VARIANT;

static void *mono(const char *name)
{
    return dlsym(RTLD_DEFAULT, name);
}

/* Reads a VARIANT into up to max values; returns how many. */
static int values(VARIANT *v, sqlite3_value **out, int max)
{
    if (v->vt == 2) return out[0] = make(SQLITE_INTEGER, v->u.i2, 0, NULL), 1;
    if (v->vt == 3) return out[0] = make(SQLITE_INTEGER, v->u.i4, 0, NULL), 1;
    if (v->vt == 5 || v->vt == 7) return out[0] = make(SQLITE_FLOAT, 0, v->u.r8, NULL), 1;
    if (v->vt == 11) return out[0] = make(SQLITE_INTEGER, v->u.i2 != 0, 0, NULL), 1;
    if (v->vt == 8) {
        char s[1024];
        size_t n = 0;
        for (uint16_t *w = v->u.p; w && *w && n < sizeof s - 4; w++) {
            uint32_t ch = *w;
            if (ch >= 0xD800 && ch < 0xDC00 && w[1]) ch = 0x10000 + ((ch - 0xD800) << 10) + (*++w - 0xDC00);
            if (ch < 0x80) s[n++] = ch;
            else if (ch < 0x800) s[n++] = 0xC0 | ch >> 6, s[n++] = 0x80 | (ch & 63);
            else if (ch < 0x10000) s[n++] = 0xE0 | ch >> 12, s[n++] = 0x80 | (ch >> 6 & 63), s[n++] = 0x80 | (ch & 63);
            else s[n++] = 0xF0 | ch >> 18, s[n++] = 0x80 | (ch >> 12 & 63), s[n++] = 0x80 | (ch >> 6 & 63), s[n++] = 0x80 | (ch & 63);
        }
        s[n] = 0;
        return out[0] = make(SQLITE_TEXT, 0, 0, s), 1;
    }
    if (v->vt == 9 && v->u.p) { /* Mono's COM wrapper: {vtable, MonoCCW*}, MonoCCW = {ref_count, gc_handle} */
        void *(*target)(uint32_t) = mono("mono_gchandle_get_target");
        void *(*klass)(void *) = mono("mono_object_get_class");
        const char *(*cname)(void *) = mono("mono_class_get_name");
        void *(*unbox)(void *) = mono("mono_object_unbox");
        uintptr_t (*alen)(void *) = mono("mono_array_length");
        char *(*aaddr)(void *, int, uintptr_t) = mono("mono_array_addr_with_size");
        if (!target || !klass || !cname || !unbox || !alen || !aaddr) return 0;
        void *obj = target(((uint32_t *)((void **)v->u.p)[1])[1]);
        const char *name = obj ? cname(klass(obj)) : "";
        if (!strcmp(name, "DateTime")) {
            i64 ticks = *(i64 *)unbox(obj) & 0x3FFFFFFFFFFFFFFFLL;
            return out[0] = make(SQLITE_FLOAT, 0, (ticks - 599264352000000000LL) / 864000000000.0, NULL), 1;
        }
        if (!strcmp(name, "Int32[]")) {
            int n = (int)alen(obj);
            for (int i = 0; i < n && i < max; i++) out[i] = make(SQLITE_INTEGER, ((int32_t *)aaddr(obj, 4, 0))[i], 0, NULL);
            return n < max ? n : max;
        }
    }
    return 0;
}

BOOL TableLocate(int Handle, const char *KeyFields, VARIANT KeyValues, BOOL Ref)
{
    (void)Ref;
    Cursor *c = C(Handle);
    char names[16][64], sql[4096], fields[1024];
    sqlite3_value *val[16] = {0};
    int nn = 0, nv, found = -1;
    if (!c) return 0;
    snprintf(fields, sizeof fields, "%s", KeyFields ? KeyFields : "");
    for (char *t = strtok(fields, ";,"); t && nn < 16; t = strtok(NULL, ";,"))
        if (!has_col(c->table, t)) return fail("Nie ma pola %s w tabeli %s", t, c->table);
        else snprintf(names[nn++], 64, "%s", t);
    nv = values(&KeyValues, val, 16);
    if (nv != nn || !nn) {
        for (int i = 0; i < nv; i++) sqlite3_value_free(val[i]);
        return fail("Nieprawidłowe wartości klucza dla pól %s", KeyFields);
    }
    int len = snprintf(sql, sizeof sql, "SELECT 1 FROM [%s] WHERE rowid=?", c->table);
    for (int i = 0; i < nn; i++) len += snprintf(sql + len, sizeof sql - len, " AND [%s]=?", names[i]);
    sqlite3_stmt *st = prep("%s", sql);
    for (int r = 0; st && r < c->n && found < 0; r++) {
        sqlite3_reset(st);
        sqlite3_bind_int64(st, 1, c->rows[r]);
        for (int i = 0; i < nn; i++) sqlite3_bind_value(st, i + 2, val[i]);
        if (sqlite3_step(st) == SQLITE_ROW) found = r;
    }
    sqlite3_finalize(st);
    for (int i = 0; i < nv; i++) sqlite3_value_free(val[i]);
    if (found < 0) return fail("Nie znaleziono rekordu o podanych wartościach pól %s", KeyFields);
    c->pos = found;
    c->bof = c->eof = 0;
    touch(Handle);
    return 1;
}

BOOL TableInsert(int Handle)
{
    Cursor *c = C(Handle);
    if (!c) return 0;
    clear_pending(c);
    c->state = INSERT;
    return 1;
}

BOOL TableEdit(int Handle)
{
    Cursor *c = C(Handle);
    if (!c) return 0;
    if (c->state != BROWSE) return 1;
    if (!c->n) return fail("Brak rekordu do edycji w tabeli %s", c->table);
    c->state = EDIT;
    return 1;
}

BOOL TableCancel(int Handle)
{
    Cursor *c = C(Handle);
    if (c) clear_pending(c);
    return c != NULL;
}

BOOL TablePost(int Handle)
{
    Cursor *c = C(Handle);
    BOOL ok = 1;
    if (!c || c->state == BROWSE) return c != NULL;
    if (c->state == EDIT) ok = write_row(c, c->rows[c->pos]);
    else {
        fill(c, "FIRMA_X_I", firm);
        fill(c, "PRAC_X_I", employee());
        fill(c, "UMOWA_X_I", row_of(last_umowy));
        if (!strcmp(c->table, "EWIDENCJA CZASU PRACY")) fill(c, "X_I_KARTY", card), fill(c, "DZIEN", ecp_day);
        Field *od = pending(c, "Od"), *to = pending(c, "Do");
        int y1 = od ? year_of(sqlite3_value_double(od->v)) : 0, y2 = to ? year_of(sqlite3_value_double(to->v)) : 0;
        if (!strcmp(c->table, "KARTA URLOPOWA") && od && to && y1 < y2) {
            /* split at the year's end: Od..31 Dec, then 1 Jan..Do */
            sqlite3_value *end = to->v;
            to->v = make(SQLITE_FLOAT, 0, (double)days_from_civil(y1, 12, 31), NULL);
            ok = write_row(c, 0);
            sqlite3_value_free(to->v);
            to->v = end;
            sqlite3_value_free(od->v);
            od->v = make(SQLITE_FLOAT, 0, (double)days_from_civil(y1 + 1, 1, 1), NULL);
            if (ok && (ok = write_row(c, 0))) c->pos = c->n - 2;
        } else ok = write_row(c, 0);
    }
    if (ok) clear_pending(c);
    return ok;
}

BOOL TableDelete(int Handle)
{
    Cursor *c = C(Handle);
    if (!c) return 0;
    if (!c->n) return fail("Brak rekordu do usunięcia w tabeli %s", c->table);
    clear_pending(c);
    sqlite3_stmt *st = prep("DELETE FROM [%s] WHERE rowid=?", c->table);
    sqlite3_bind_int64(st, 1, c->rows[c->pos]);
    int rc = sqlite3_step(st);
    sqlite3_finalize(st);
    if (rc != SQLITE_DONE) return fail("%s", sqlite3_errmsg(db));
    memmove(&c->rows[c->pos], &c->rows[c->pos + 1], sizeof(i64) * (c->n - c->pos - 1));
    if (--c->n <= c->pos && c->pos) c->pos--;
    c->bof = c->eof = !c->n;
    return 1;
}

/* ---- fields ---- */
BOOL GetTableFieldAsString(int Handle, const char *Name, char *Value)
{
    sqlite3_value *v = get(Handle, Name);
    put(Value, v ? (const char *)sqlite3_value_text(v) : "");
    sqlite3_value_free(v);
    return v != NULL;
}

int GetTableFieldAsInteger(int Handle, const char *Name)
{
    sqlite3_value *v = get(Handle, Name);
    int r = v ? sqlite3_value_int(v) : 0;
    sqlite3_value_free(v);
    return r;
}

BOOL GetTableFieldAsBoolean(int Handle, const char *Name) { return GetTableFieldAsInteger(Handle, Name) != 0; }

double GetTableFieldAsFloat(int Handle, const char *Name)
{
    sqlite3_value *v = get(Handle, Name);
    double r = v ? sqlite3_value_double(v) : 0;
    sqlite3_value_free(v);
    return r;
}

double GetTableFieldAsDate(int Handle, const char *Name) { return GetTableFieldAsFloat(Handle, Name); }

BOOL SetTableFieldAsString(int Handle, const char *Name, const char *Value)
{
    return db ? set(Handle, Name, make(SQLITE_TEXT, 0, 0, Value)) : fail("Brak połączenia z bazą");
}

BOOL SetTableFieldAsInteger(int Handle, const char *Name, int Value)
{
    return db ? set(Handle, Name, make(SQLITE_INTEGER, Value, 0, NULL)) : fail("Brak połączenia z bazą");
}

BOOL SetTableFieldAsBoolean(int Handle, const char *Name, BOOL Value) { return SetTableFieldAsInteger(Handle, Name, Value != 0); }

BOOL SetTableFieldAsFloat(int Handle, const char *Name, double Value)
{
    return db ? set(Handle, Name, make(SQLITE_FLOAT, 0, Value, NULL)) : fail("Brak połączenia z bazą");
}

BOOL SetTableFieldAsDate(int Handle, const char *Name, double Value) { return SetTableFieldAsFloat(Handle, Name, Value); }

BOOL GetTableFieldStrings(int Handle, const char *Name, char *Value)
{
    Cursor *c = C(Handle);
    char out[4096] = "";
    int n = 0;
    if (!c) return 0;
    sqlite3_stmt *st = prep("SELECT POZYCJE FROM SLOWNIKI WHERE TABELA=? AND POLE=? ORDER BY rowid");
    sqlite3_bind_text(st, 1, c->table, -1, SQLITE_TRANSIENT);
    sqlite3_bind_text(st, 2, Name, -1, SQLITE_TRANSIENT);
    while (st && sqlite3_step(st) == SQLITE_ROW)
        snprintf(out + strlen(out), sizeof out - strlen(out), "%s%s", n++ ? "\r" : "", sqlite3_column_text(st, 0));
    sqlite3_finalize(st);
    put(Value, out);
    return n ? 1 : fail("Brak słownika dla pola %s", Name);
}

/* ---- leave, employment, work card ---- */
int GetGodzUrlPozostalo(int Rodzaj, int Year, char *Godz8Days)
{
    char s[64];
    i64 first = days_from_civil(Year, 1, 1), last = days_from_civil(Year, 12, 31);
    sqlite3_stmt *st = prep("SELECT COALESCE(SUM(GODZINY),0) FROM [LIMITY URLOPOWE] WHERE PRAC_X_I=? AND ROK=? AND R_DNIA=?");
    sqlite3_bind_int64(st, 1, employee());
    sqlite3_bind_int(st, 2, Year);
    sqlite3_bind_int(st, 3, Rodzaj);
    int left = (int)one_int(st, 0);
    st = prep("SELECT Od, Do FROM [KARTA URLOPOWA] WHERE PRAC_X_I=? AND R_DNIA=? AND STATUS IN (0,1)");
    sqlite3_bind_int64(st, 1, employee());
    sqlite3_bind_int(st, 2, Rodzaj);
    while (st && sqlite3_step(st) == SQLITE_ROW) {
        i64 from = (i64)floor(sqlite3_column_double(st, 0)), to = (i64)floor(sqlite3_column_double(st, 1));
        left -= 8 * weekdays(from > first ? from : first, to < last ? to : last);
    }
    sqlite3_finalize(st);
    snprintf(s, sizeof s, "%d dni %d godz.", left / 8, left % 8);
    put(Godz8Days, s);
    return left;
}

BOOL GetZatrIndParams(const char *Nazwa)
{
    if (!db || !has_col("AKTUALNE ZATRUDNIENIE", Nazwa)) return fail("Nie ma parametru %s", Nazwa);
    sqlite3_stmt *st = prep("SELECT [%s] FROM [AKTUALNE ZATRUDNIENIE] WHERE PRAC_X_I=?", Nazwa);
    sqlite3_bind_int64(st, 1, employee());
    return one_int(st, 0) != 0;
}

void GetCalendarForKartaPracy(const char *Name, int Year, int Month)
{
    for (int h = MAXCUR; h >= 1; h--)
        if (cur[h - 1].used && cur[h - 1].state != BROWSE && !strcmp(cur[h - 1].table, "KARTA PRACY")) {
            i64 from = days_from_civil(Year, Month, 1), to = days_from_civil(Year + Month / 12, Month % 12 + 1, 1) - 1;
            set(h, "KALENDARZ", make(SQLITE_TEXT, 0, 0, Name));
            set(h, "GODZ_PLAN", make(SQLITE_INTEGER, 8 * weekdays(from, to), 0, NULL));
            return;
        }
}

void GetKartaPracy(int Year, int Month, void *P)
{
    (void)P;
    sqlite3_stmt *st = prep("SELECT X_I FROM [KARTA PRACY] WHERE PRAC_X_I=? AND ROK=? AND MIESIAC=?");
    sqlite3_bind_int64(st, 1, employee());
    sqlite3_bind_int(st, 2, Year);
    sqlite3_bind_int(st, 3, Month);
    card = one_int(st, 0);
}

void GetECP(int Day) { ecp_day = Day; }

void SetKPDay(int Mode, int Day, int What, int Value)
{
    static const char *sql[] = {
        "DELETE FROM [DNI KARTY PRACY] WHERE X_I_KARTY=?1 AND DZIEN=?2 AND TRYB=?3 AND CO=?4",
        "INSERT INTO [DNI KARTY PRACY] (X_I_KARTY, DZIEN, TRYB, CO, WARTOSC) VALUES (?1,?2,?3,?4,?5)"};
    for (int k = 0; k < 2; k++) { /* replace the day's value */
        sqlite3_stmt *st = prep("%s", sql[k]);
        sqlite3_bind_int64(st, 1, card);
        sqlite3_bind_int(st, 2, Day);
        sqlite3_bind_int(st, 3, Mode);
        sqlite3_bind_int(st, 4, What);
        if (k) sqlite3_bind_int(st, 5, Value);
        sqlite3_step(st);
        sqlite3_finalize(st);
    }
}

void AnalyzeECP(int Day)
{
    sqlite3_stmt *st = prep("SELECT CAST(ROUND(COALESCE(SUM(GFWY-GFWE),0)*1440) AS INTEGER) FROM [EWIDENCJA CZASU PRACY]"
                            " WHERE X_I_KARTY=? AND DZIEN=? AND GFWE<>0 AND GFWY<>0");
    sqlite3_bind_int64(st, 1, card);
    sqlite3_bind_int(st, 2, Day);
    SetKPDay(0, Day, 0, (int)one_int(st, 0));
}

/* ---- add-on host: the payroll window's side ---- */
typedef struct { char Form[36], Name[36]; int32_t Msg, WParam, LParam; char SParam[256]; } PCM;
typedef struct { char form[64], name[64], text[1024]; } Control;
static Control ctl[64];
static int nctl, queue, qfd = -1;
static char ibuf[8192];
static size_t ilen;

static void host(const char *fmt, ...)
{
    const char *log = getenv("HOSTAPI_LOG");
    FILE *f = log && *log ? fopen(log, "a") : stdout;
    va_list a;
    if (!f) return;
    va_start(a, fmt);
    fputs("host: ", f);
    vfprintf(f, fmt, a);
    fputc('\n', f);
    va_end(a);
    if (f == stdout) fflush(f);
    else fclose(f);
}

void AddonIsWorking(void) {}

void AddMenu(const char *FormName, const char *ControlName, const char *ControlParent, const char *Caption, int Position)
{
    (void)Position;
    host("menu %s/%s/%s \"%s\"", FormName, ControlName, ControlParent, Caption);
}

void AddLabel(const char *FormName, const char *ParentName, const char *ControlName, const char *Caption, int L, int T, int W, int H)
{
    host("label %s.%s \"%s\" in %s at %d,%d %dx%d", FormName, ControlName, Caption, ParentName, L, T, W, H);
}

void AddButton(const char *FormName, const char *ParentName, const char *ControlName, const char *Caption, int L, int T, int W, int H)
{
    host("button %s.%s \"%s\" in %s at %d,%d %dx%d", FormName, ControlName, Caption, ParentName, L, T, W, H);
}

void AddFileNameEdit(const char *FormName, const char *ParentName, const char *ControlName, const char *Filter, int L, int T, int W, int H)
{
    host("file name edit %s.%s \"%s\" in %s at %d,%d %dx%d", FormName, ControlName, Filter, ParentName, L, T, W, H);
}

void ShowForm(const char *Name, const char *Caption, unsigned short Left, unsigned short Top, unsigned short Width, unsigned short Height)
{
    host("form %s shown \"%s\" at %d,%d %dx%d", Name, Caption, Left, Top, Width, Height);
}

void CloseForm(const char *Name) { host("form %s closed", Name); }

void MessageBox(int Ide, const char *Caption) { host("message box %d: %s", Ide, Caption); }

void RefreshFormTable(const char *TableName) { host("table %s refreshed", TableName); }

BOOL InitMessageQueue(void)
{
    const char *events = getenv("HOSTAPI_EVENTS");
    if (queue) return 0;
    queue = 1;
    ilen = 0;
    qfd = events && *events ? open(events, O_RDONLY) : 0;
    return 1;
}

void DestroyMessageQueue(void)
{
    if (qfd > 0) close(qfd);
    qfd = -1;
    queue = 0;
    host("message queue destroyed");
}

static int next_line(char *line, size_t n) /* a whole line, if one has come; never blocks */
{
    for (;;) {
        char *nl = memchr(ibuf, '\n', ilen);
        if (nl) {
            size_t len = nl - ibuf;
            snprintf(line, n, "%.*s", (int)len, ibuf);
            memmove(ibuf, nl + 1, ilen -= len + 1);
            if (len && line[len - 1] == '\r') line[len - 1] = 0;
            return 1;
        }
        struct pollfd p = {qfd, POLLIN, 0};
        if (qfd < 0 || ilen >= sizeof ibuf || (qfd == 0 && poll(&p, 1, 0) <= 0)) return 0;
        ssize_t r = read(qfd, ibuf + ilen, sizeof ibuf - ilen);
        if (r == 0 && qfd == 0) qfd = -1; /* standard input has ended */
        if (r <= 0) return 0;
        ilen += r;
    }
}

BOOL GetMessage(PCM *P)
{
    char line[2048], form[64], name[64];
    int used;
    while (queue && next_line(line, sizeof line)) {
        char *eq = strchr(line, '='), *dot = strchr(line, '.');
        if (sscanf(line, "%d%n", &P->Msg, &used) == 1) {
            form[0] = name[0] = 0;
            sscanf(line + used, "%63s %63s", form, name);
            char *rest = line + used;
            for (int i = 0; i < 2 && *rest; i++) {
                rest += strspn(rest, " \t");
                rest += strcspn(rest, " \t");
            }
            memset(P->Form, 0, sizeof P->Form + sizeof P->Name);
            snprintf(P->Form, sizeof P->Form, "%s", form);
            snprintf(P->Name, sizeof P->Name, "%s", name);
            P->WParam = P->LParam = 0;
            snprintf(P->SParam, sizeof P->SParam, "%s", rest + strspn(rest, " \t"));
            return 1;
        }
        if (eq && dot && dot < eq) {
            Control *k = NULL;
            *eq = *dot = 0;
            for (int i = 0; i < nctl; i++)
                if (!strcmp(ctl[i].form, line) && !strcmp(ctl[i].name, dot + 1)) k = &ctl[i];
            if (!k && nctl < 64) k = &ctl[nctl++];
            if (!k) continue;
            snprintf(k->form, sizeof k->form, "%s", line);
            snprintf(k->name, sizeof k->name, "%s", dot + 1);
            snprintf(k->text, sizeof k->text, "%s", eq + 1);
        }
    }
    return 0;
}

void GetControlAsString(const char *Form, const char *Name, char *Value)
{
    for (int i = 0; i < nctl; i++)
        if (!strcmp(ctl[i].form, Form) && !strcmp(ctl[i].name, Name)) return put(Value, ctl[i].text);
    put(Value, "");
}
