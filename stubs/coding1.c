/*
 * Stand-in for CODING1.dll, the native en-/decryption library that the program calls and that
 * cannot be had here. It is a small working replacement written from its one caller (CODING1 and
 * CODINGCall in src/frmMain.vb), not the real library: it encrypts or decrypts a file in place
 * with AES-256 in CFB mode from OpenSSL's libcrypto, and appends a line to a log file.
 *
 * Every argument points to a structure holding its string inline and NUL-terminated: four
 * characters for Language, Action and KeyKind, up to 255 for the others.
 * The result ("OK  " or an error code) is written into the key argument's own buffer.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <openssl/evp.h>

typedef struct { char str[5]; } CI4;
typedef struct { char str[256]; } CI255;

/* Reads a whole file; returns NULL when it cannot be read. */
static unsigned char *read_file(const char *path, long *len)
{
    FILE *f = fopen(path, "rb");
    unsigned char *buf = NULL;
    if (f == NULL)
        return NULL;
    if (fseek(f, 0, SEEK_END) == 0 && (*len = ftell(f)) >= 0 && fseek(f, 0, SEEK_SET) == 0
        && (buf = malloc(*len + 1)) != NULL && fread(buf, 1, *len, f) != (size_t)*len) {
        free(buf);
        buf = NULL;
    }
    fclose(f);
    return buf;
}

/* Derives the AES key and IV from the key bytes and runs the cipher over data in place. */
static int apply_cipher(unsigned char *data, long len, const unsigned char *key, long keylen, int enc)
{
    unsigned char hash[64];
    int outl = 0, ok;
    EVP_CIPHER_CTX *ctx = EVP_CIPHER_CTX_new();
    ok = ctx != NULL && EVP_Digest(key, keylen, hash, NULL, EVP_sha512(), NULL)
         && EVP_CipherInit_ex(ctx, EVP_aes_256_cfb128(), NULL, hash, hash + 32, enc)
         && (len == 0 || EVP_CipherUpdate(ctx, data, &outl, data, (int)len));
    EVP_CIPHER_CTX_free(ctx);
    return ok;
}

static const char *run(const char *input, int enc, const char *kind, const char *key)
{
    unsigned char *data, *keybytes = (unsigned char *)key;
    long len, keylen = (long)strlen(key);
    const char *rc = "OK  ";
    FILE *f;

    if (strcmp(kind, "FILE") == 0 && (keybytes = read_file(key, &keylen)) == NULL)
        return "E004";
    if ((data = read_file(input, &len)) == NULL)
        rc = "E003";
    else if (!apply_cipher(data, len, keybytes, keylen, enc))
        rc = "E006";
    else if ((f = fopen(input, "wb")) == NULL)
        rc = "E003";
    else {
        if (fwrite(data, 1, len, f) != (size_t)len)
            rc = "E003";
        if (fclose(f) != 0)
            rc = "E003";
    }
    free(data);
    if (keybytes != (unsigned char *)key)
        free(keybytes);
    return rc;
}

void CODING1(CI4 *language, CI255 *logfile, CI255 *inputfile, CI4 *action, CI4 *keykind, CI255 *key)
{
    int german = strcmp(language->str, "0001") == 0;
    int enc = strcmp(action->str, "0001") == 0;
    const char *rc;
    char stamp[32];
    time_t now = time(NULL);
    FILE *log = fopen(logfile->str, "a");

    if (log == NULL)
        rc = "E005";
    else if (!enc && strcmp(action->str, "0002") != 0)
        rc = "E001";
    else if (strcmp(keykind->str, "PASS") != 0 && strcmp(keykind->str, "FILE") != 0)
        rc = "E002";
    else
        rc = run(inputfile->str, enc, keykind->str, key->str);

    if (log != NULL) {
        strftime(stamp, sizeof stamp, "%Y-%m-%d %H:%M:%S", localtime(&now));
        fprintf(log, "%s  %s %s  %s %s\n", stamp,
                german ? (enc ? "verschlüsseln" : "entschlüsseln") : (enc ? "encrypt" : "decrypt"),
                inputfile->str, german ? "Ergebnis:" : "result:", strcmp(rc, "OK  ") == 0 ? "OK" : rc);
        fclose(log);
    }

    /* The result goes into the key's own buffer: four characters and the closing NUL. */
    memcpy(key->str, rc, 5);
}
