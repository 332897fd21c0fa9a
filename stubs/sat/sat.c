/*
 * libsat.so - a stand-in for the SAT fiscal device's vendor library (CF-e-SAT, "SAT.dll"),
 * for Sat BelsaRia's development and tests under Mono on Linux. It is not a SAT: the access
 * keys, numbers and QR-code signatures it makes up have no fiscal value, and nothing is signed
 * or sent to SEFAZ.
 *
 * Build:  gcc -shared -fPIC -O2 -Wall -I/usr/include/libxml2 -o libsat.so sat.c -lxml2
 * State:  folder $SAT_STATE_DIR (default $HOME/.sat_stub), kept between runs:
 *           config.txt       the device's settings (serial, UF, emitter name and address),
 *                            written with defaults on first use and only read afterwards
 *           estado.txt       next CF-e number, last sale key, last CF-e key and its time
 *           ultima_venda.xml the last sale issued (needed to cancel it)
 *           cancelados.txt   the keys cancelled, one a line
 *           cfe/             a copy of every CF-e and CFeCanc issued
 * Replies are pipe-separated UTF-8 text in one buffer mapped below 2 GiB (the program turns the
 * returned pointer into an Int32), valid until the next call.
 */
#define _GNU_SOURCE
#include <errno.h>
#include <pthread.h>
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/mman.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>
#include <libxml/parser.h>
#include <libxml/tree.h>

#define EXPORT __attribute__((visibility("default")))

/* ---------- reply buffer, below 2 GiB ---------- */

#define RBUF_SIZE (64u << 20)
static char *rbuf;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

static char *rbuf_get(void)
{
    if (rbuf)
        return rbuf;
    int fl = MAP_PRIVATE | MAP_ANONYMOUS | MAP_NORESERVE;
    void *p = mmap((void *)0x10000000, RBUF_SIZE, PROT_READ | PROT_WRITE, fl | MAP_FIXED_NOREPLACE, -1, 0);
    if (p != MAP_FAILED && (uintptr_t)p + RBUF_SIZE > 0x80000000u) {
        munmap(p, RBUF_SIZE); /* an old kernel took the address as a mere hint */
        p = MAP_FAILED;
    }
#ifdef MAP_32BIT /* x86 only */
    if (p == MAP_FAILED)
        p = mmap(NULL, RBUF_SIZE, PROT_READ | PROT_WRITE, fl | MAP_32BIT, -1, 0);
#endif
    if (p == MAP_FAILED) {
        fprintf(stderr, "libsat: no reply buffer below 2 GiB: %s\n", strerror(errno));
        return NULL;
    }
    return rbuf = p;
}

/* Reserve the low address as the library loads, before the runtime spreads out. */
__attribute__((constructor)) static void init(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_REALTIME, &ts);
    srandom(ts.tv_sec ^ ts.tv_nsec ^ getpid());
    xmlInitParser();
    rbuf_get();
}

/* ---------- small helpers ---------- */

typedef struct { char *p; size_t n, cap; } sb_t;

static void sb_add(sb_t *b, const char *s, size_t n)
{
    if (b->n + n + 1 > b->cap) {
        b->cap = (b->n + n + 1) * 2;
        b->p = realloc(b->p, b->cap);
    }
    memcpy(b->p + b->n, s, n);
    b->n += n;
    b->p[b->n] = 0;
}

static void sb_printf(sb_t *b, const char *fmt, ...)
{
    va_list ap;
    va_start(ap, fmt);
    int n = vsnprintf(NULL, 0, fmt, ap);
    va_end(ap);
    char *t = malloc(n + 1);
    va_start(ap, fmt);
    vsnprintf(t, n + 1, fmt, ap);
    va_end(ap);
    sb_add(b, t, n);
    free(t);
}

static void sb_b64(sb_t *b, const unsigned char *p, size_t n)
{
    static const char T[] = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/";
    for (size_t i = 0; i < n; i += 3) {
        unsigned v = p[i] << 16 | (i + 1 < n ? p[i + 1] << 8 : 0) | (i + 2 < n ? p[i + 2] : 0);
        char q[4] = { T[v >> 18], T[v >> 12 & 63], i + 1 < n ? T[v >> 6 & 63] : '=', i + 2 < n ? T[v & 63] : '=' };
        sb_add(b, q, 4);
    }
}

/* Copies the reply into the low buffer and frees b. */
static char *answer(sb_t *b)
{
    char *r = rbuf_get();
    if (r) {
        size_t n = b->n < RBUF_SIZE - 1 ? b->n : RBUF_SIZE - 1;
        memcpy(r, b->p ? b->p : "", n);
        r[n] = 0;
    }
    free(b->p);
    return r;
}

/* A few short strings at a time, for values that live only during one call. */
static char *tmpstr(void)
{
    static char pool[64][1024];
    static int i;
    return pool[i++ & 63];
}

static int all_digits(const char *s, size_t min, size_t max)
{
    size_t n = strlen(s);
    return n >= min && n <= max && strspn(s, "0123456789") == n;
}

/* "12.5" with scale 2 gives 1250. Returns 0 on anything that is not such a number. */
static int dec(const char *s, int scale, long long *out)
{
    long long v = 0;
    int frac = -1, digits = 0;
    for (; *s; s++) {
        if (*s == '.' && frac < 0)
            frac = 0;
        else if (*s >= '0' && *s <= '9') {
            if (frac >= 0 && ++frac > scale)
                return 0;
            if (++digits > 15)
                return 0;
            v = v * 10 + (*s - '0');
        } else
            return 0;
    }
    if (!digits)
        return 0;
    for (int f = frac < 0 ? 0 : frac; f < scale; f++)
        v *= 10;
    *out = v;
    return 1;
}

static const char *money(long long c)
{
    char *t = tmpstr();
    snprintf(t, 1024, "%s%lld.%02lld", c < 0 ? "-" : "", llabs(c) / 100, llabs(c) % 100);
    return t;
}

/* a*b scaled down by div, rounded half up (a, b >= 0) */
static long long muldiv(long long a, long long b, long long div)
{
    return (long long)(((__int128)a * b + div / 2) / div);
}

static void stamp(time_t t, char *dEmi, char *hEmi)
{
    struct tm tm;
    localtime_r(&t, &tm);
    strftime(dEmi, 9, "%Y%m%d", &tm);
    strftime(hEmi, 7, "%H%M%S", &tm);
}

/* ---------- XML helpers ---------- */

static xmlNodePtr kid(xmlNodePtr p, const char *name)
{
    for (xmlNodePtr c = p ? p->children : NULL; c; c = c->next)
        if (c->type == XML_ELEMENT_NODE && !strcmp((const char *)c->name, name))
            return c;
    return NULL;
}

/* Trimmed text of an element, "" when it is missing. */
static const char *txt(xmlNodePtr n)
{
    char *t = tmpstr();
    t[0] = 0;
    xmlChar *c = n ? xmlNodeGetContent(n) : NULL;
    if (c) {
        const char *s = (const char *)c;
        s += strspn(s, " \t\r\n");
        snprintf(t, 1024, "%s", s);
        for (size_t k = strlen(t); k && strchr(" \t\r\n", t[k - 1]); k--)
            t[k - 1] = 0;
        xmlFree(c);
    }
    return t;
}

static xmlNodePtr newel(xmlNodePtr parent, const char *name, const char *val)
{
    return xmlNewDocRawNode(parent->doc, NULL, BAD_CAST name, val ? BAD_CAST val : NULL);
}

/* New element in parent, before `before` (or last when before is NULL). */
static xmlNodePtr put(xmlNodePtr parent, xmlNodePtr before, const char *name, const char *val)
{
    xmlNodePtr n = newel(parent, name, val);
    return before ? xmlAddPrevSibling(before, n) : xmlAddChild(parent, n);
}

static xmlNodePtr put_after(xmlNodePtr ref, const char *name, const char *val)
{
    return xmlAddNextSibling(ref, newel(ref->parent, name, val));
}

static int valid_utf8(const unsigned char *s)
{
    while (*s) {
        int n = *s < 0x80 ? 0 : (*s & 0xE0) == 0xC0 ? 1 : (*s & 0xF0) == 0xE0 ? 2 : (*s & 0xF8) == 0xF0 ? 3 : -1;
        if (n < 0)
            return 0;
        for (s++; n--; s++)
            if ((*s & 0xC0) != 0x80)
                return 0;
    }
    return 1;
}

/* Parses what the program sent: UTF-8 under Mono, the Windows code page under .NET. */
static xmlDocPtr parse(const char *s, char *why)
{
    if (!s || !*s) {
        strcpy(why, "dados vazios");
        return NULL;
    }
    const char *enc = valid_utf8((const unsigned char *)s) ? "UTF-8" : "WINDOWS-1252";
    xmlDocPtr d = xmlReadMemory(s, strlen(s), NULL, enc,
                                XML_PARSE_IGNORE_ENC | XML_PARSE_NOBLANKS | XML_PARSE_NONET | XML_PARSE_NOERROR | XML_PARSE_NOWARNING);
    if (!d) {
        xmlErrorPtr e = xmlGetLastError();
        snprintf(why, 400, "XML mal formado (linha %d: %s)", e ? e->line : 0, e && e->message ? e->message : "?");
        for (char *c = why; *c; c++)
            if (*c == '|' || *c == '\n' || *c == '\r')
                *c = ' ';
        for (size_t k = strlen(why); k && why[k - 1] == ' '; k--)
            why[k - 1] = 0;
    }
    return d;
}

static void dump(xmlDocPtr d, sb_t *out)
{
    xmlChar *mem;
    int n;
    xmlDocDumpMemoryEnc(d, &mem, &n, "UTF-8");
    sb_add(out, (const char *)mem, n);
    xmlFree(mem);
}

/* ---------- state folder ---------- */

static char dir[800];

static const char *path(const char *name)
{
    char *t = tmpstr();
    snprintf(t, 1024, "%s/%s", dir, name);
    return t;
}

static char *slurp(const char *p)
{
    FILE *f = fopen(p, "rb");
    if (!f)
        return NULL;
    sb_t b = { 0 };
    char buf[8192];
    size_t n;
    while ((n = fread(buf, 1, sizeof buf, f)) > 0)
        sb_add(&b, buf, n);
    fclose(f);
    return b.p ? b.p : strdup("");
}

static int spit(const char *p, const char *data, size_t n, const char *mode)
{
    char tmp[1100];
    int append = mode[0] == 'a';
    snprintf(tmp, sizeof tmp, "%s.tmp", p);
    FILE *f = fopen(append ? p : tmp, mode);
    if (!f)
        return 0;
    int ok = fwrite(data, 1, n, f) == n;
    ok &= fclose(f) == 0;
    return ok && (append || rename(tmp, p) == 0);
}

static void mkdirs(char *p)
{
    for (char *s = p + 1; *s; s++)
        if (*s == '/') {
            *s = 0;
            mkdir(p, 0755);
            *s = '/';
        }
    mkdir(p, 0755);
}

/* key=value files */
typedef struct { const char *key; char val[256]; } kv_t;

static kv_t cfg[] = {
    { "nserieSAT", "900004019" }, { "cUF", "35" }, { "tpAmb", "2" }, { "cRegTrib", "3" },
    { "xNome", "BELSARIA COMERCIO DE TESTE LTDA" }, { "xFant", "BELSARIA" },
    { "xLgr", "RUA DE TESTE" }, { "nro", "100" }, { "xCpl", "" }, { "xBairro", "CENTRO" },
    { "xMun", "SAO PAULO" }, { "CEP", "01001000" },
};
static kv_t st[] = { { "proximo_nCFe", "1" }, { "ultima_venda", "" }, { "ultimo_cfe", "" }, { "dh_ultimo_cfe", "" } };

#define N(a) (sizeof a / sizeof a[0])

static char *get(kv_t *t, size_t n, const char *key)
{
    for (size_t i = 0; i < n; i++)
        if (!strcmp(t[i].key, key))
            return t[i].val;
    return NULL;
}
#define CFG(k) get(cfg, N(cfg), k)
#define ST(k) get(st, N(st), k)

static void kv_load(kv_t *t, size_t n, const char *file)
{
    char *s = slurp(path(file)), *save = NULL;
    for (char *line = s ? strtok_r(s, "\n", &save) : NULL; line; line = strtok_r(NULL, "\n", &save)) {
        char *eq = strchr(line, '=');
        if (line[0] == '#' || !eq)
            continue;
        *eq = 0;
        line[strcspn(line, "\r")] = 0;
        eq[1 + strcspn(eq + 1, "\r")] = 0;
        char *v = get(t, n, line);
        if (v)
            snprintf(v, 256, "%s", eq + 1);
    }
    free(s);
}

static int kv_save(kv_t *t, size_t n, const char *file, const char *head)
{
    sb_t b = { 0 };
    sb_printf(&b, "%s", head);
    for (size_t i = 0; i < n; i++)
        sb_printf(&b, "%s=%s\n", t[i].key, t[i].val);
    int ok = spit(path(file), b.p, b.n, "wb");
    free(b.p);
    return ok;
}

/* Loads settings and state; false when the folder cannot be used. */
static int setup(void)
{
    const char *e = getenv("SAT_STATE_DIR"), *home = getenv("HOME");
    if (e && *e)
        snprintf(dir, sizeof dir, "%s", e);
    else
        snprintf(dir, sizeof dir, "%s/.sat_stub", home && *home ? home : "/tmp");
    mkdirs(dir);
    char sub[2100];
    snprintf(sub, sizeof sub, "%s/cfe", dir);
    mkdir(sub, 0755);
    if (access(path("config.txt"), F_OK) != 0)
        kv_save(cfg, N(cfg), "config.txt", "# Settings of the SAT stand-in (libsat.so). Edit freely.\n");
    kv_load(cfg, N(cfg), "config.txt");
    kv_load(st, N(st), "estado.txt");
    return access(dir, W_OK) == 0;
}

/* ---------- keys and the made-up signature ---------- */

static int mod11(const char *d)
{
    int s = 0, w = 2;
    for (int i = (int)strlen(d) - 1; i >= 0; i--) {
        s += (d[i] - '0') * w;
        w = w == 9 ? 2 : w + 1;
    }
    int r = 11 - s % 11;
    return r >= 10 ? 0 : r;
}

/* 44 digits: cUF, yymm, CNPJ, model 59, serial, nCFe, cNF, check digit. */
static void make_key(char *key, const char *dEmi, const char *cnpj, int nCFe, int cNF)
{
    snprintf(key, 45, "%02d%.4s%014lld59%09lld%06d%06d", atoi(CFG("cUF")), dEmi + 2, atoll(cnpj),
             atoll(CFG("nserieSAT")), nCFe, cNF);
    key[43] = '0' + mod11(key);
    key[44] = 0;
}

/* 344 characters of Base64 derived from the data, where a real SAT puts its RSA signature. */
static const char *fake_sign(const char *data)
{
    uint64_t h = 1469598103934665603ull;
    for (const char *s = data; *s; s++)
        h = (h ^ (unsigned char)*s) * 1099511628211ull;
    unsigned char raw[256];
    for (int i = 0; i < 256; i++) {
        h ^= h << 13, h ^= h >> 7, h ^= h << 17;
        raw[i] = h >> 24;
    }
    sb_t b = { 0 };
    sb_b64(&b, raw, sizeof raw);
    char *t = tmpstr();
    snprintf(t, 1024, "%s", b.p);
    free(b.p);
    return t;
}

/* Strips a "CFe" prefix and blanks; "" unless 44 digits remain. */
static const char *bare_key(const char *k)
{
    char *t = tmpstr();
    snprintf(t, 1024, "%s", k ? k : "");
    char *s = t + strspn(t, " ");
    if (!strncasecmp(s, "CFe", 3))
        s += 3;
    s[strcspn(s, " \r\n")] = 0;
    return all_digits(s, 44, 44) ? s : "";
}

static int is_cancelled(const char *key)
{
    char *s = slurp(path("cancelados.txt")), *save = NULL;
    int found = 0;
    for (char *l = s ? strtok_r(s, "\r\n", &save) : NULL; l && !found; l = strtok_r(NULL, "\r\n", &save))
        found = !strcmp(l, key);
    free(s);
    return found;
}

/* Takes the next CF-e number; false when the state cannot be written. */
static int take_number(int *n)
{
    *n = atoi(ST("proximo_nCFe"));
    if (*n < 1 || *n > 999999)
        *n = 1;
    snprintf(ST("proximo_nCFe"), 256, "%d", *n % 999999 + 1);
    return kv_save(st, N(st), "estado.txt", "");
}

static void keep_copy(const char *name, sb_t *xml)
{
    char f[128];
    snprintf(f, sizeof f, "cfe/%s.xml", name);
    spit(path(f), xml->p, xml->n, "wb");
}

/* ---------- the sale ---------- */

#define FAIL(...) do { snprintf(why, 400, __VA_ARGS__); return 0; } while (0)

/* Checks the sale and computes its values in place; false with the reason in why. */
static int check_sale(xmlDocPtr d, long long *vCFe, char *why)
{
    xmlNodePtr root = xmlDocGetRootElement(d), inf = kid(root, "infCFe");
    if (strcmp((const char *)root->name, "CFe") || !inf)
        FAIL("raiz deve ser CFe/infCFe");
    xmlNodePtr ide = kid(inf, "ide"), emit = kid(inf, "emit");
    if (!ide)
        FAIL("grupo ide ausente");
    if (!all_digits(txt(kid(ide, "CNPJ")), 14, 14))
        FAIL("ide/CNPJ da software house deve ter 14 digitos");
    if (!*txt(kid(ide, "signAC")))
        FAIL("ide/signAC ausente");
    if (!all_digits(txt(kid(ide, "numeroCaixa")), 1, 3))
        FAIL("ide/numeroCaixa deve ter de 1 a 3 digitos");
    if (kid(ide, "nCFe") || kid(ide, "cNF"))
        FAIL("ide traz campos que o SAT preenche (nCFe, cNF)");
    if (!emit)
        FAIL("grupo emit ausente");
    if (!all_digits(txt(kid(emit, "CNPJ")), 14, 14))
        FAIL("emit/CNPJ deve ter 14 digitos");
    if (!kid(emit, "IE"))
        FAIL("emit/IE ausente");

    long long sProd = 0, sDesc = 0, sOutro = 0, sICMS = 0, sPIS = 0, sCOFINS = 0, s12741 = 0;
    int items = 0;
    for (xmlNodePtr det = inf->children; det; det = det->next) {
        if (det->type != XML_ELEMENT_NODE || strcmp((const char *)det->name, "det"))
            continue;
        xmlNodePtr prod = kid(det, "prod");
        items++;
        if (!prod)
            FAIL("item %d sem prod", items);
        long long q, v, desc = 0, outro = 0, t;
        if (!*txt(kid(prod, "cProd")) || !*txt(kid(prod, "xProd")))
            FAIL("item %d sem cProd ou xProd", items);
        if (!dec(txt(kid(prod, "qCom")), 4, &q) || q <= 0)
            FAIL("item %d: qCom ausente ou invalido", items);
        if (!dec(txt(kid(prod, "vUnCom")), 3, &v))
            FAIL("item %d: vUnCom ausente ou invalido", items);
        if (kid(prod, "vProd") || kid(prod, "vItem"))
            FAIL("item %d traz vProd/vItem, que o SAT calcula", items);
        if ((kid(prod, "vDesc") && !dec(txt(kid(prod, "vDesc")), 2, &desc)) ||
            (kid(prod, "vOutro") && !dec(txt(kid(prod, "vOutro")), 2, &outro)))
            FAIL("item %d: vDesc ou vOutro invalido", items);
        long long vProd = muldiv(q, v, 100000) /* 1e-4 * 1e-3 -> cents */, vItem = vProd - desc + outro;
        if (vItem < 0)
            FAIL("item %d: desconto maior que o valor do item", items);
        xmlNodePtr np = put_after(kid(prod, "vUnCom"), "vProd", money(vProd));
        xmlNodePtr after = kid(prod, "vOutro") ? kid(prod, "vOutro") : kid(prod, "vDesc") ? kid(prod, "vDesc")
                         : kid(prod, "indRegra") ? kid(prod, "indRegra") : np;
        put_after(after, "vItem", money(vItem));
        sProd += vProd, sDesc += desc, sOutro += outro;

        /* taxes: vICMS from pICMS over the item value, vPIS/vCOFINS from their rate over vBC */
        xmlNodePtr imp = kid(det, "imposto");
        if (kid(imp, "vItem12741") && dec(txt(kid(imp, "vItem12741")), 2, &t))
            s12741 += t;
        static const char *tax[][3] = { { "ICMS", "pICMS", "vICMS" }, { "PIS", "pPIS", "vPIS" }, { "COFINS", "pCOFINS", "vCOFINS" } };
        for (int k = 0; k < 3; k++) {
            xmlNodePtr g = kid(imp, tax[k][0]);
            for (xmlNodePtr c = g ? g->children : NULL; c; c = c->next) {
                xmlNodePtr p = kid(c, tax[k][1]);
                long long rate, base = vItem, val;
                if (!p)
                    continue;
                if (!dec(txt(p), 4, &rate) || (k && (!kid(c, "vBC") || !dec(txt(kid(c, "vBC")), 2, &base))))
                    FAIL("item %d: %s ou sua base invalida", items, tax[k][1]);
                /* pICMS is a percentage (18.00), pPIS/pCOFINS a fraction (0.0165) */
                val = muldiv(base, rate, k ? 10000 : 1000000);
                put_after(p, tax[k][2], money(val));
                *(k == 0 ? &sICMS : k == 1 ? &sPIS : &sCOFINS) += val;
            }
        }
    }
    if (!items)
        FAIL("nenhum item (det) informado");

    xmlNodePtr total = kid(inf, "total");
    if (!total)
        total = put(inf, kid(inf, "pgto"), "total", NULL);
    xmlNodePtr dae = kid(total, "DescAcrEntr");
    long long dSub = 0, aSub = 0;
    if ((kid(dae, "vDescSubtot") && !dec(txt(kid(dae, "vDescSubtot")), 2, &dSub)) ||
        (kid(dae, "vAcresSubtot") && !dec(txt(kid(dae, "vAcresSubtot")), 2, &aSub)))
        FAIL("DescAcrEntr invalido");
    *vCFe = sProd - sDesc + sOutro - dSub + aSub;
    if (*vCFe < 0)
        FAIL("desconto sobre o subtotal maior que o total");
    xmlNodePtr first = total->children, tot = put(total, first, "ICMSTot", NULL);
    put(tot, NULL, "vICMS", money(sICMS));
    put(tot, NULL, "vProd", money(sProd));
    put(tot, NULL, "vDesc", money(sDesc));
    put(tot, NULL, "vPIS", money(sPIS));
    put(tot, NULL, "vCOFINS", money(sCOFINS));
    put(tot, NULL, "vPISST", "0.00");
    put(tot, NULL, "vCOFINSST", "0.00");
    put(tot, NULL, "vOutro", money(sOutro));
    put_after(tot, "vCFe", money(*vCFe));
    if (!kid(total, "vCFeLei12741") && s12741)
        put(total, NULL, "vCFeLei12741", money(s12741));

    xmlNodePtr pgto = kid(inf, "pgto");
    long long paid = 0, v;
    int mps = 0;
    for (xmlNodePtr mp = pgto ? pgto->children : NULL; mp; mp = mp->next) {
        if (mp->type != XML_ELEMENT_NODE || strcmp((const char *)mp->name, "MP"))
            continue;
        mps++;
        if (!all_digits(txt(kid(mp, "cMP")), 2, 2) || !dec(txt(kid(mp, "vMP")), 2, &v))
            FAIL("pgto/MP %d: cMP (2 digitos) ou vMP invalido", mps);
        paid += v;
    }
    if (!mps)
        FAIL("nenhum meio de pagamento (pgto/MP) informado");
    if (paid < *vCFe)
        FAIL("pagamento %s menor que o total %s", money(paid), money(*vCFe));
    put(pgto, NULL, "vTroco", money(paid - *vCFe));
    return 1;
}

EXPORT char *EnviarDadosVenda(int sessao, char *codigoDeAtivacao, char *dadosVenda)
{
    (void)codigoDeAtivacao; /* the program always sends 99999999; any code is accepted */
    pthread_mutex_lock(&lock);
    sb_t out = { 0 };
    char why[512] = "";
    long long vCFe = 0;
    int nCFe, cNF = random() % 1000000;
    xmlDocPtr d = NULL;
    if (!setup())
        snprintf(why, sizeof why, "pasta de estado %.400s sem escrita", dir);
    else if ((d = parse(dadosVenda, why)) && check_sale(d, &vCFe, why) && !take_number(&nCFe))
        snprintf(why, sizeof why, "falha ao gravar %.400s", path("estado.txt"));
    if (*why) {
        /* the refusal carries the time in field 7 as a sale does: the program reads it first */
        char dEmi[9], hEmi[7];
        stamp(time(NULL), dEmi, hEmi);
        sb_printf(&out, "%d|06010|1999|Erro de validação do conteúdo. Motivo: %s.||||%s%s|", sessao, why, dEmi, hEmi);
        xmlFreeDoc(d);
        pthread_mutex_unlock(&lock);
        return answer(&out);
    }

    xmlNodePtr inf = kid(xmlDocGetRootElement(d), "infCFe"), ide = kid(inf, "ide"), emit = kid(inf, "emit");
    xmlNodePtr dest = kid(inf, "dest");
    char dEmi[9], hEmi[7], key[45], num[8], cnf[8], dv[2], ts[15];
    stamp(time(NULL), dEmi, hEmi);
    const char *cnpjEmit = txt(kid(emit, "CNPJ"));
    make_key(key, dEmi, cnpjEmit, nCFe, cNF);
    snprintf(num, sizeof num, "%06d", nCFe);
    snprintf(cnf, sizeof cnf, "%06d", cNF);
    snprintf(dv, sizeof dv, "%c", key[43]);
    snprintf(ts, sizeof ts, "%s%s", dEmi, hEmi);
    char doc[32], qr[400], sig_in[256];
    snprintf(doc, sizeof doc, "%s", *txt(kid(dest, "CNPJ")) ? txt(kid(dest, "CNPJ")) : txt(kid(dest, "CPF")));
    snprintf(sig_in, sizeof sig_in, "%s|%s|%s|%s|%s", key, ts, money(vCFe), doc, txt(kid(ide, "signAC")));
    snprintf(qr, sizeof qr, "%s", fake_sign(sig_in));

    /* infCFe: Id, versao, versaoDadosEnt, versaoSB */
    xmlChar *ver = xmlGetProp(inf, BAD_CAST "versaoDadosEnt");
    xmlUnsetProp(inf, BAD_CAST "versaoDadosEnt");
    char id[48];
    snprintf(id, sizeof id, "CFe%s", key);
    xmlSetProp(inf, BAD_CAST "Id", BAD_CAST id);
    xmlSetProp(inf, BAD_CAST "versao", BAD_CAST "0.07");
    xmlSetProp(inf, BAD_CAST "versaoDadosEnt", ver ? ver : BAD_CAST "0.07");
    xmlSetProp(inf, BAD_CAST "versaoSB", BAD_CAST "010000");
    xmlFree(ver);

    /* ide: cUF cNF mod nserieSAT nCFe dEmi hEmi cDV tpAmb CNPJ signAC assinaturaQRCODE numeroCaixa */
    xmlNodePtr c = kid(ide, "CNPJ");
    const char *ideval[][2] = { { "cUF", CFG("cUF") }, { "cNF", cnf }, { "mod", "59" }, { "nserieSAT", CFG("nserieSAT") },
                                { "nCFe", num }, { "dEmi", dEmi }, { "hEmi", hEmi }, { "cDV", dv }, { "tpAmb", CFG("tpAmb") } };
    for (size_t i = 0; i < N(ideval); i++)
        put(ide, c, ideval[i][0], ideval[i][1]);
    put_after(kid(ide, "signAC"), "assinaturaQRCODE", qr);

    /* emit: CNPJ xNome xFant enderEmit IE IM cRegTrib cRegTribISSQN indRatISSQN */
    xmlNodePtr ie = kid(emit, "IE");
    put(emit, ie, "xNome", CFG("xNome"));
    put(emit, ie, "xFant", CFG("xFant"));
    xmlNodePtr end = put(emit, ie, "enderEmit", NULL);
    const char *endk[] = { "xLgr", "nro", "xCpl", "xBairro", "xMun", "CEP" };
    for (size_t i = 0; i < N(endk); i++)
        if (*CFG(endk[i]))
            put(end, NULL, endk[i], CFG(endk[i]));
    if (!kid(emit, "cRegTrib"))
        put(emit, kid(emit, "cRegTribISSQN") ? kid(emit, "cRegTribISSQN") : kid(emit, "indRatISSQN"), "cRegTrib", CFG("cRegTrib"));

    sb_t xml = { 0 };
    dump(d, &xml);
    xmlFreeDoc(d);
    spit(path("ultima_venda.xml"), xml.p, xml.n, "wb");
    keep_copy(id, &xml);
    snprintf(ST("ultima_venda"), 256, "%s", key);
    snprintf(ST("ultimo_cfe"), 256, "%s", key);
    snprintf(ST("dh_ultimo_cfe"), 256, "%s", ts);
    kv_save(st, N(st), "estado.txt", "");

    sb_printf(&out, "%d|06000|0000|Emitido com sucesso + conteúdo notas.|||", sessao);
    sb_b64(&out, (unsigned char *)xml.p, xml.n);
    sb_printf(&out, "|%s|CFe%s|%s|%s|%s", ts, key, money(vCFe), doc, qr);
    free(xml.p);
    pthread_mutex_unlock(&lock);
    return answer(&out);
}

/* ---------- cancelling the last sale ---------- */

/* Adds element `name` to parent holding copies of from's children named in keep, in that order. */
static void copy_kids(xmlNodePtr parent, xmlNodePtr from, const char *name, const char **keep)
{
    xmlNodePtr dst = put(parent, NULL, name, NULL);
    for (; *keep; keep++)
        if (kid(from, *keep))
            xmlAddChild(dst, xmlDocCopyNode(kid(from, *keep), parent->doc, 1));
}

EXPORT char *CancelarUltimaVenda(int sessao, char *codigoDeAtivacao, char *chave, char *dadosCancelamento)
{
    (void)codigoDeAtivacao;
    pthread_mutex_lock(&lock);
    sb_t out = { 0 };
    char why[512] = "";
    const char *cpl = "1999";
    char k[45];
    snprintf(k, sizeof k, "%s", bare_key(chave));
    xmlDocPtr req = NULL, sale = NULL;
    xmlNodePtr rinf = NULL;
    char *last = NULL;
    int nCFe = 0;

    if (!setup())
        snprintf(why, sizeof why, "pasta de estado %.400s sem escrita", dir);
    else if (!(req = parse(dadosCancelamento, why)))
        ;
    else if (strcmp((const char *)xmlDocGetRootElement(req)->name, "CFeCanc") || !(rinf = kid(xmlDocGetRootElement(req), "infCFe")))
        strcpy(why, "raiz deve ser CFeCanc/infCFe");
    else {
        xmlChar *ch = xmlGetProp(rinf, BAD_CAST "chCanc");
        const char *chk = bare_key((const char *)ch);
        xmlNodePtr ride = kid(rinf, "ide");
        if (!*chk || strcmp(chk, k))
            strcpy(why, "chCanc ausente ou diferente da chave informada");
        else if (!all_digits(txt(kid(ride, "CNPJ")), 14, 14) || !*txt(kid(ride, "signAC")) || !all_digits(txt(kid(ride, "numeroCaixa")), 1, 3))
            strcpy(why, "ide deve ter CNPJ (14 digitos), signAC e numeroCaixa");
        else if (is_cancelled(k))
            cpl = "1218", strcpy(why, "CF-e-SAT ja consta como cancelado");
        else if (strcmp(k, ST("ultima_venda")) || !(last = slurp(path("ultima_venda.xml"))) ||
                 !(sale = xmlReadMemory(last, strlen(last), NULL, "UTF-8", XML_PARSE_NOBLANKS)))
            cpl = "1412", strcpy(why, "a chave nao e a do ultimo CF-e-SAT emitido");
        else if (!take_number(&nCFe))
            snprintf(why, sizeof why, "falha ao gravar %.400s", path("estado.txt"));
        xmlFree(ch);
    }
    free(last);
    if (*why) {
        sb_printf(&out, "%d|07007|%s|Erro de validação do conteúdo. Motivo: %s.||", sessao, cpl, why);
        xmlFreeDoc(req);
        xmlFreeDoc(sale);
        pthread_mutex_unlock(&lock);
        return answer(&out);
    }

    xmlNodePtr sinf = kid(xmlDocGetRootElement(sale), "infCFe"), side = kid(sinf, "ide"), ride = kid(rinf, "ide");
    xmlNodePtr sdest = kid(sinf, "dest");
    char dEmi[9], hEmi[7], key[45], num[8], cnf[8], dv[2], ts[15], id[48], ch[48];
    int cNF = random() % 1000000;
    stamp(time(NULL), dEmi, hEmi);
    make_key(key, dEmi, txt(kid(kid(sinf, "emit"), "CNPJ")), nCFe, cNF);
    snprintf(num, sizeof num, "%06d", nCFe);
    snprintf(cnf, sizeof cnf, "%06d", cNF);
    snprintf(dv, sizeof dv, "%c", key[43]);
    snprintf(ts, sizeof ts, "%s%s", dEmi, hEmi);
    snprintf(id, sizeof id, "CFe%s", key);
    snprintf(ch, sizeof ch, "CFe%s", k);
    char vCFe[32], doc[32], qr[400], sig_in[256];
    snprintf(vCFe, sizeof vCFe, "%s", txt(kid(kid(sinf, "total"), "vCFe")));
    snprintf(doc, sizeof doc, "%s", *txt(kid(sdest, "CNPJ")) ? txt(kid(sdest, "CNPJ")) : txt(kid(sdest, "CPF")));
    snprintf(sig_in, sizeof sig_in, "%s|%s|%s|%s|%s", key, ts, vCFe, doc, txt(kid(ride, "signAC")));
    snprintf(qr, sizeof qr, "%s", fake_sign(sig_in));

    /* CFeCanc/infCFe: dEmi hEmi (of the sale), ide, emit, dest, total, infAdic */
    xmlDocPtr d = xmlNewDoc(BAD_CAST "1.0");
    xmlNodePtr root = xmlNewDocNode(d, NULL, BAD_CAST "CFeCanc", NULL);
    xmlDocSetRootElement(d, root);
    xmlNodePtr inf = put(root, NULL, "infCFe", NULL);
    xmlSetProp(inf, BAD_CAST "Id", BAD_CAST id);
    xmlSetProp(inf, BAD_CAST "versao", BAD_CAST "0.07");
    xmlSetProp(inf, BAD_CAST "chCanc", BAD_CAST ch);
    put(inf, NULL, "dEmi", txt(kid(side, "dEmi")));
    put(inf, NULL, "hEmi", txt(kid(side, "hEmi")));
    xmlNodePtr ide = put(inf, NULL, "ide", NULL);
    const char *ideval[][2] = { { "cUF", CFG("cUF") }, { "cNF", cnf }, { "mod", "59" }, { "nserieSAT", CFG("nserieSAT") },
                                { "nCFe", num }, { "dEmi", dEmi }, { "hEmi", hEmi }, { "cDV", dv },
                                { "numeroCaixa", txt(kid(ride, "numeroCaixa")) }, { "CNPJ", txt(kid(ride, "CNPJ")) },
                                { "signAC", txt(kid(ride, "signAC")) }, { "assinaturaQRCODE", qr } };
    for (size_t i = 0; i < N(ideval); i++)
        put(ide, NULL, ideval[i][0], ideval[i][1]);
    static const char *emit_keep[] = { "CNPJ", "xNome", "xFant", "enderEmit", "IE", "IM", NULL };
    static const char *dest_keep[] = { "CNPJ", "CPF", NULL };
    copy_kids(inf, kid(sinf, "emit"), "emit", emit_keep);
    copy_kids(inf, sdest, "dest", dest_keep);
    put(put(inf, NULL, "total", NULL), NULL, "vCFe", vCFe);
    put(inf, NULL, "infAdic", NULL);

    sb_t xml = { 0 };
    dump(d, &xml);
    char canc[64];
    snprintf(canc, sizeof canc, "%s-canc", id);
    keep_copy(canc, &xml);
    char line[48];
    snprintf(line, sizeof line, "%s\n", k);
    spit(path("cancelados.txt"), line, strlen(line), "ab");
    snprintf(ST("ultimo_cfe"), 256, "%s", key);
    snprintf(ST("dh_ultimo_cfe"), 256, "%s", ts);
    kv_save(st, N(st), "estado.txt", "");

    sb_printf(&out, "%d|07000|0000|Cupom cancelado com sucesso + conteúdo CF-e-SAT cancelado.|||", sessao);
    sb_b64(&out, (unsigned char *)xml.p, xml.n);
    sb_printf(&out, "|%s|CFe%s|%s|%s|%s", ts, key, vCFe, doc, qr);
    free(xml.p);
    xmlFreeDoc(d);
    xmlFreeDoc(req);
    xmlFreeDoc(sale);
    pthread_mutex_unlock(&lock);
    return answer(&out);
}

/* ---------- queries ---------- */

EXPORT char *ConsultarSAT(int sessao)
{
    pthread_mutex_lock(&lock);
    sb_t out = { 0 };
    sb_printf(&out, "%d|08000|SAT em operação||", sessao);
    pthread_mutex_unlock(&lock);
    return answer(&out);
}

/*
 * numeroSessao|EEEEE|mensagem|cod|mensagemSEFAZ|NSERIE|TIPO_LAN|LAN_IP|LAN_MAC|LAN_MASK|LAN_GW|
 * LAN_DNS_1|LAN_DNS_2|STATUS_LAN|NIVEL_BATERIA|MT_TOTAL|MT_USADA|DH_ATUAL|VER_SB|VER_LAYOUT|
 * ULTIMO_CF-e-SAT|LISTA_INICIAL|LISTA_FINAL|DH_CFe|DH_ULTIMA|CERT_EMISSAO|CERT_VENCIMENTO|
 * ESTADO_OPERACAO - so field 13 is STATUS_LAN, 17 DH_ATUAL, 20 the last key, 23 DH_CFe and
 * 24 DH_ULTIMA (now), as the program reads them.
 */
EXPORT char *ConsultarStatusOperacional(int sessao, char *codigoDeAtivacao)
{
    (void)codigoDeAtivacao;
    pthread_mutex_lock(&lock);
    setup();
    sb_t out = { 0 };
    time_t t = time(NULL);
    struct tm tm;
    localtime_r(&t, &tm);
    char now[15], zeros[45];
    strftime(now, sizeof now, "%Y%m%d%H%M%S", &tm);
    memset(zeros, '0', 44);
    zeros[44] = 0;
    sb_printf(&out, "%d|10000|Resposta com Sucesso.|||%s|DHCP|192.168.0.50|00:15:5D:0A:1B:2C|255.255.255.0|192.168.0.1|"
                    "8.8.8.8|8.8.4.4|CONECTADO|ALTO|4 GB|12 MB|%s|01.00.00|00.07|%s|%s|%s|%s|%s|%04d0101|%04d1231|0",
              sessao, CFG("nserieSAT"), now, *ST("ultimo_cfe") ? ST("ultimo_cfe") : zeros, zeros, zeros,
              *ST("dh_ultimo_cfe") ? ST("dh_ultimo_cfe") : now, now, tm.tm_year + 1899, tm.tm_year + 1904);
    pthread_mutex_unlock(&lock);
    return answer(&out);
}
