/*
 * Stand-in for the Windows DLLs that the vault declares (user32, advapi32, kernel32, shell32,
 * wtsapi32, oleacc), for running it under Mono on Linux. The app's .config maps each DLL name
 * to this one library with <dllmap>.
 *
 * It exports exactly the entry points that Win32.vb and LinkLabelEx.vb declare, under the name
 * each Declare uses (the Alias where one is given). "Declare Auto" strings arrive as 8-bit
 * UTF-8 under Mono on Linux; Integer is int32_t, IntPtr a pointer, Boolean a 4-byte BOOL.
 *
 * The advapi32 CryptoAPI part does the real work on OpenSSL 3: RSA key generation, key blobs in
 * CryptoAPI's layout (little-endian numbers), RSA encryption with OAEP or PKCS#1 v1.5 in
 * CryptoAPI's little-endian byte order, SHA-1 hashes and PKCS#1 v1.5 SHA-1 signature checks.
 * Failures set a per-thread last error that GetLastError returns.
 *
 * ExtractIconEx reads a file's icons with Debian's icoutils and makes libgdiplus images of them,
 * which are Mono's icon handles; DestroyIcon frees them.
 *
 * The other window, shell, session and accessibility entries stand in for a desktop that Linux
 * lacks: they answer "no such window", "nothing found" or plain success, as their callers expect.
 * Only the foreground window can be given: WIN32STUB_FOREGROUND_PID names the process that owns it.
 */

#define _GNU_SOURCE
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <pthread.h>
#include <errno.h>
#include <fcntl.h>
#include <spawn.h>
#include <stdio.h>
#include <unistd.h>
#include <sys/wait.h>

#include <openssl/bn.h>
#include <openssl/core_names.h>
#include <openssl/crypto.h>
#include <openssl/evp.h>
#include <openssl/param_build.h>
#include <openssl/rsa.h>

#define EXPORT __attribute__((visibility("default")))

/* The libgdiplus calls that make and free icon handles (see shell32 below). */
#define PixelFormat32bppARGB 0x26200A
#define InterpolationModeHighQualityBicubic 7
int GdipCreateBitmapFromFile(const uint16_t *filename, void **bitmap);
int GdipCreateBitmapFromScan0(int width, int height, int stride, int format, uint8_t *scan0, void **bitmap);
int GdipGetImageGraphicsContext(void *image, void **graphics);
int GdipSetInterpolationMode(void *graphics, int mode);
int GdipDrawImageRectI(void *graphics, void *image, int x, int y, int width, int height);
int GdipDeleteGraphics(void *graphics);
int GdipCreateHICONFromBitmap(void *bitmap, void **hicon);
int GdipDisposeImage(void *image);
extern char **environ;

typedef int32_t BOOL;
#define TRUE 1
#define FALSE 0

/* Error codes from winerror.h */
#define ERROR_INVALID_PARAMETER 87
#define ERROR_MORE_DATA 234
#define ERROR_NOT_ENOUGH_MEMORY 8
#define NTE_BAD_LEN ((int32_t)0x80090004)
#define NTE_BAD_DATA ((int32_t)0x80090005)
#define NTE_BAD_SIGNATURE ((int32_t)0x80090006)
#define NTE_BAD_KEY ((int32_t)0x80090003)
#define NTE_BAD_ALGID ((int32_t)0x80090008)
#define NTE_BAD_KEY_STATE ((int32_t)0x8009000B)
#define NTE_BAD_HASH_STATE ((int32_t)0x8009000C)
#define NTE_BAD_TYPE ((int32_t)0x8009000A)
#define NTE_FAIL ((int32_t)0x80090020)
#define E_FAIL ((int32_t)0x80004005)

/* Values from wincrypt.h */
#define CALG_SHA1 0x8004
#define CALG_RSA_KEYX 0xA400
#define PUBLICKEYBLOB 6
#define PRIVATEKEYBLOB 7
#define CUR_BLOB_VERSION 2
#define RSA1_MAGIC 0x31415352u /* "RSA1" */
#define RSA2_MAGIC 0x32415352u /* "RSA2" */
#define CRYPT_EXPORTABLE 1
#define CRYPT_OAEP 0x40

static __thread int32_t last_error;

static BOOL fail(int32_t code)
{
	last_error = code;
	return FALSE;
}

/* ---------------------------------------------------------------- kernel32 */

EXPORT int32_t GetLastError(void)
{
	return last_error;
}

EXPORT int32_t GetUserDefaultLCID(void)
{
	return 0x409; /* en-US */
}

/* ---------------------------------------------------------------- advapi32 */

enum { TAG_PROV = 0x564f5250, TAG_KEY = 0x2059454b, TAG_HASH = 0x48534148 };

struct prov {
	uint32_t tag;
};

struct key {
	uint32_t tag;
	EVP_PKEY *pkey;
	uint32_t bits;
	uint32_t alg;
	int has_private;
	int exportable;
};

struct hash {
	uint32_t tag;
	EVP_MD_CTX *ctx;
	int finished;
	unsigned char value[EVP_MAX_MD_SIZE];
	unsigned int length;
};

static struct prov *as_prov(void *h)
{
	struct prov *p = h;
	return (p && p->tag == TAG_PROV) ? p : NULL;
}

static struct key *as_key(void *h)
{
	struct key *k = h;
	return (k && k->tag == TAG_KEY) ? k : NULL;
}

static struct hash *as_hash(void *h)
{
	struct hash *x = h;
	return (x && x->tag == TAG_HASH) ? x : NULL;
}

static void put_le32(unsigned char *p, uint32_t v)
{
	p[0] = (unsigned char)v;
	p[1] = (unsigned char)(v >> 8);
	p[2] = (unsigned char)(v >> 16);
	p[3] = (unsigned char)(v >> 24);
}

static uint32_t get_le32(const unsigned char *p)
{
	return (uint32_t)p[0] | (uint32_t)p[1] << 8 | (uint32_t)p[2] << 16 | (uint32_t)p[3] << 24;
}

static void reverse(unsigned char *p, size_t n)
{
	for (size_t i = 0; i < n / 2; i++) {
		unsigned char t = p[i];
		p[i] = p[n - 1 - i];
		p[n - 1 - i] = t;
	}
}

/* Bytes of the modulus and of each half-size number in a blob for a key of the given bits. */
static uint32_t blob_size(int type, uint32_t bits)
{
	uint32_t n = (bits + 7) / 8, h = (bits + 15) / 16;
	return type == PRIVATEKEYBLOB ? 20 + n + 5 * h + n : 20 + n;
}

static struct key *new_key(EVP_PKEY *pkey, uint32_t bits, uint32_t alg, int has_private, int exportable)
{
	struct key *k = calloc(1, sizeof *k);
	if (!k) {
		EVP_PKEY_free(pkey);
		return NULL;
	}
	k->tag = TAG_KEY;
	k->pkey = pkey;
	k->bits = bits;
	k->alg = alg;
	k->has_private = has_private;
	k->exportable = exportable;
	return k;
}

EXPORT BOOL CryptAcquireContext(void **phProv, const char *pszContainer, const char *pszProvider,
				int32_t dwProvType, uint32_t dwFlags)
{
	(void)pszContainer;
	(void)pszProvider;
	(void)dwProvType;
	(void)dwFlags;
	if (!phProv)
		return fail(ERROR_INVALID_PARAMETER);
	struct prov *p = calloc(1, sizeof *p);
	if (!p)
		return fail(ERROR_NOT_ENOUGH_MEMORY);
	p->tag = TAG_PROV;
	*phProv = p;
	return TRUE;
}

EXPORT BOOL CryptReleaseContext(void *hProv, int32_t dwFlags)
{
	(void)dwFlags;
	struct prov *p = as_prov(hProv);
	if (!p)
		return fail(ERROR_INVALID_PARAMETER);
	p->tag = 0;
	free(p);
	return TRUE;
}

EXPORT BOOL CryptGenKey(void *hProv, uint32_t Algid, uint32_t dwFlags, void **phKey)
{
	if (!as_prov(hProv) || !phKey)
		return fail(ERROR_INVALID_PARAMETER);
	if (Algid != CALG_RSA_KEYX)
		return fail(NTE_BAD_ALGID);
	uint32_t bits = dwFlags >> 16; /* key length in the upper 16 bits, 0 for the default */
	if (bits == 0)
		bits = 1024;

	EVP_PKEY *pkey = NULL;
	EVP_PKEY_CTX *ctx = EVP_PKEY_CTX_new_from_name(NULL, "RSA", NULL);
	int ok = ctx && EVP_PKEY_keygen_init(ctx) > 0 &&
		 EVP_PKEY_CTX_set_rsa_keygen_bits(ctx, (int)bits) > 0 && EVP_PKEY_generate(ctx, &pkey) > 0;
	EVP_PKEY_CTX_free(ctx);
	if (!ok)
		return fail(NTE_FAIL);
	struct key *k = new_key(pkey, bits, Algid, 1, (dwFlags & CRYPT_EXPORTABLE) != 0);
	if (!k)
		return fail(ERROR_NOT_ENOUGH_MEMORY);
	*phKey = k;
	return TRUE;
}

EXPORT BOOL CryptDestroyKey(void *hKey)
{
	struct key *k = as_key(hKey);
	if (!k)
		return fail(ERROR_INVALID_PARAMETER);
	EVP_PKEY_free(k->pkey);
	k->tag = 0;
	free(k);
	return TRUE;
}

/* Writes a number little-endian, zero-padded to len bytes. */
static int put_bn(EVP_PKEY *pkey, const char *name, unsigned char *out, uint32_t len)
{
	BIGNUM *bn = NULL;
	int ok = EVP_PKEY_get_bn_param(pkey, name, &bn) > 0 && BN_bn2lebinpad(bn, out, (int)len) == (int)len;
	BN_clear_free(bn);
	return ok;
}

EXPORT BOOL CryptExportKey(void *hKey, void *hExpKey, int32_t dwBlobType, int32_t dwFlags,
			   unsigned char *pbData, int32_t *pdwDataLen)
{
	(void)hExpKey;
	(void)dwFlags;
	struct key *k = as_key(hKey);
	if (!k || !pdwDataLen)
		return fail(ERROR_INVALID_PARAMETER);
	if (dwBlobType != PUBLICKEYBLOB && dwBlobType != PRIVATEKEYBLOB)
		return fail(NTE_BAD_TYPE);
	if (dwBlobType == PRIVATEKEYBLOB && !k->has_private)
		return fail(NTE_BAD_KEY);
	if (dwBlobType == PRIVATEKEYBLOB && !k->exportable)
		return fail(NTE_BAD_KEY_STATE);

	uint32_t size = blob_size(dwBlobType, k->bits);
	if (!pbData) {
		*pdwDataLen = (int32_t)size;
		return TRUE;
	}
	if ((uint32_t)*pdwDataLen < size) {
		*pdwDataLen = (int32_t)size;
		return fail(ERROR_MORE_DATA);
	}

	uint32_t n = (k->bits + 7) / 8, h = (k->bits + 15) / 16;
	BIGNUM *e = NULL;
	if (EVP_PKEY_get_bn_param(k->pkey, OSSL_PKEY_PARAM_RSA_E, &e) <= 0 || BN_num_bytes(e) > 4) {
		BN_free(e);
		return fail(NTE_BAD_KEY);
	}
	uint32_t exponent = (uint32_t)BN_get_word(e);
	BN_free(e);

	unsigned char *p = pbData;
	p[0] = (unsigned char)dwBlobType; /* BLOBHEADER */
	p[1] = CUR_BLOB_VERSION;
	p[2] = p[3] = 0;
	put_le32(p + 4, k->alg);
	put_le32(p + 8, dwBlobType == PRIVATEKEYBLOB ? RSA2_MAGIC : RSA1_MAGIC); /* RSAPUBKEY */
	put_le32(p + 12, k->bits);
	put_le32(p + 16, exponent);
	p += 20;
	int ok = put_bn(k->pkey, OSSL_PKEY_PARAM_RSA_N, p, n);
	p += n;
	if (ok && dwBlobType == PRIVATEKEYBLOB) {
		ok = put_bn(k->pkey, OSSL_PKEY_PARAM_RSA_FACTOR1, p, h) &&
		     put_bn(k->pkey, OSSL_PKEY_PARAM_RSA_FACTOR2, p + h, h) &&
		     put_bn(k->pkey, OSSL_PKEY_PARAM_RSA_EXPONENT1, p + 2 * h, h) &&
		     put_bn(k->pkey, OSSL_PKEY_PARAM_RSA_EXPONENT2, p + 3 * h, h) &&
		     put_bn(k->pkey, OSSL_PKEY_PARAM_RSA_COEFFICIENT1, p + 4 * h, h) &&
		     put_bn(k->pkey, OSSL_PKEY_PARAM_RSA_D, p + 5 * h, n);
	}
	if (!ok) {
		OPENSSL_cleanse(pbData, size);
		return fail(NTE_BAD_KEY);
	}
	*pdwDataLen = (int32_t)size;
	return TRUE;
}

EXPORT BOOL CryptImportKey(void *hProv, const unsigned char *pbData, int32_t dwDataLen, void *hPubKey,
			   uint32_t dwFlags, void **phKey)
{
	(void)hPubKey;
	if (!as_prov(hProv) || !pbData || !phKey || dwDataLen < 20)
		return fail(ERROR_INVALID_PARAMETER);
	int type = pbData[0];
	uint32_t alg = get_le32(pbData + 4), magic = get_le32(pbData + 8);
	uint32_t bits = get_le32(pbData + 12), exponent = get_le32(pbData + 16);
	if (type != PUBLICKEYBLOB && type != PRIVATEKEYBLOB)
		return fail(NTE_BAD_TYPE);
	if (magic != (type == PRIVATEKEYBLOB ? RSA2_MAGIC : RSA1_MAGIC) || bits == 0 || bits > 16384 ||
	    (uint32_t)dwDataLen < blob_size(type, bits))
		return fail(NTE_BAD_DATA);

	uint32_t n = (bits + 7) / 8, h = (bits + 15) / 16;
	const unsigned char *p = pbData + 20;
	BIGNUM *bn[8] = {0};
	bn[0] = BN_lebin2bn(p, (int)n, NULL);
	bn[1] = BN_new();
	int ok = bn[0] && bn[1] && BN_set_word(bn[1], exponent);
	if (type == PRIVATEKEYBLOB) {
		p += n;
		for (int i = 0; i < 5; i++)
			bn[2 + i] = BN_lebin2bn(p + i * h, (int)h, NULL);
		bn[7] = BN_lebin2bn(p + 5 * h, (int)n, NULL);
		for (int i = 2; i < 8; i++)
			ok = ok && bn[i];
	}

	OSSL_PARAM_BLD *bld = OSSL_PARAM_BLD_new();
	OSSL_PARAM *params = NULL;
	ok = ok && bld && OSSL_PARAM_BLD_push_BN(bld, OSSL_PKEY_PARAM_RSA_N, bn[0]) &&
	     OSSL_PARAM_BLD_push_BN(bld, OSSL_PKEY_PARAM_RSA_E, bn[1]);
	if (type == PRIVATEKEYBLOB)
		ok = ok && OSSL_PARAM_BLD_push_BN(bld, OSSL_PKEY_PARAM_RSA_FACTOR1, bn[2]) &&
		     OSSL_PARAM_BLD_push_BN(bld, OSSL_PKEY_PARAM_RSA_FACTOR2, bn[3]) &&
		     OSSL_PARAM_BLD_push_BN(bld, OSSL_PKEY_PARAM_RSA_EXPONENT1, bn[4]) &&
		     OSSL_PARAM_BLD_push_BN(bld, OSSL_PKEY_PARAM_RSA_EXPONENT2, bn[5]) &&
		     OSSL_PARAM_BLD_push_BN(bld, OSSL_PKEY_PARAM_RSA_COEFFICIENT1, bn[6]) &&
		     OSSL_PARAM_BLD_push_BN(bld, OSSL_PKEY_PARAM_RSA_D, bn[7]);
	ok = ok && (params = OSSL_PARAM_BLD_to_param(bld)) != NULL;

	EVP_PKEY *pkey = NULL;
	EVP_PKEY_CTX *ctx = ok ? EVP_PKEY_CTX_new_from_name(NULL, "RSA", NULL) : NULL;
	ok = ok && ctx && EVP_PKEY_fromdata_init(ctx) > 0 &&
	     EVP_PKEY_fromdata(ctx, &pkey, type == PRIVATEKEYBLOB ? EVP_PKEY_KEYPAIR : EVP_PKEY_PUBLIC_KEY,
			       params) > 0;

	EVP_PKEY_CTX_free(ctx);
	OSSL_PARAM_free(params);
	OSSL_PARAM_BLD_free(bld);
	for (int i = 0; i < 8; i++)
		BN_clear_free(bn[i]);
	if (!ok) {
		EVP_PKEY_free(pkey);
		return fail(NTE_BAD_DATA);
	}
	struct key *k = new_key(pkey, bits, alg, type == PRIVATEKEYBLOB, (dwFlags & CRYPT_EXPORTABLE) != 0);
	if (!k)
		return fail(ERROR_NOT_ENOUGH_MEMORY);
	*phKey = k;
	return TRUE;
}

static int set_padding(EVP_PKEY_CTX *ctx, uint32_t dwFlags)
{
	return EVP_PKEY_CTX_set_rsa_padding(ctx, (dwFlags & CRYPT_OAEP) ? RSA_PKCS1_OAEP_PADDING : RSA_PKCS1_PADDING) > 0;
}

/* RSA encryption in place; the ciphertext comes out little-endian, as CryptoAPI writes it. */
EXPORT BOOL CryptEncrypt(void *hKey, void *hHash, BOOL Final, uint32_t dwFlags, unsigned char *pbData,
			 int32_t *pdwDataLen, int32_t dwBufLen)
{
	(void)hHash;
	(void)Final;
	struct key *k = as_key(hKey);
	if (!k || !pdwDataLen)
		return fail(ERROR_INVALID_PARAMETER);
	uint32_t n = (k->bits + 7) / 8;
	if (!pbData) {
		*pdwDataLen = (int32_t)n;
		return TRUE;
	}
	if (dwBufLen < 0 || (uint32_t)dwBufLen < n) {
		*pdwDataLen = (int32_t)n;
		return fail(ERROR_MORE_DATA);
	}
	uint32_t max = n - ((dwFlags & CRYPT_OAEP) ? 2 * 20 + 2 : 11);
	if (*pdwDataLen < 0 || (uint32_t)*pdwDataLen > max)
		return fail(NTE_BAD_LEN);

	unsigned char *out = malloc(n);
	size_t outlen = n;
	EVP_PKEY_CTX *ctx = out ? EVP_PKEY_CTX_new_from_pkey(NULL, k->pkey, NULL) : NULL;
	int ok = ctx && EVP_PKEY_encrypt_init(ctx) > 0 && set_padding(ctx, dwFlags) &&
		 EVP_PKEY_encrypt(ctx, out, &outlen, pbData, (size_t)*pdwDataLen) > 0 && outlen == n;
	EVP_PKEY_CTX_free(ctx);
	if (ok) {
		reverse(out, n);
		memcpy(pbData, out, n);
		*pdwDataLen = (int32_t)n;
	}
	if (out) {
		OPENSSL_cleanse(out, n);
		free(out);
	}
	return ok ? TRUE : fail(NTE_FAIL);
}

/* RSA decryption in place of a little-endian ciphertext; the plaintext length goes to pdwDataLen. */
EXPORT BOOL CryptDecrypt(void *hKey, void *hHash, BOOL Final, uint32_t dwFlags, unsigned char *pbData,
			 int32_t *pdwDataLen)
{
	(void)hHash;
	(void)Final;
	struct key *k = as_key(hKey);
	if (!k || !pbData || !pdwDataLen)
		return fail(ERROR_INVALID_PARAMETER);
	if (!k->has_private)
		return fail(NTE_BAD_KEY);
	uint32_t n = (k->bits + 7) / 8;
	if (*pdwDataLen < 0 || (uint32_t)*pdwDataLen != n)
		return fail(NTE_BAD_LEN);

	unsigned char *in = malloc(n), *out = malloc(n);
	size_t outlen = n;
	int ok = 0;
	if (in && out) {
		memcpy(in, pbData, n);
		reverse(in, n);
		EVP_PKEY_CTX *ctx = EVP_PKEY_CTX_new_from_pkey(NULL, k->pkey, NULL);
		ok = ctx && EVP_PKEY_decrypt_init(ctx) > 0 && set_padding(ctx, dwFlags) &&
		     EVP_PKEY_decrypt(ctx, out, &outlen, in, n) > 0;
		EVP_PKEY_CTX_free(ctx);
		if (ok) {
			memcpy(pbData, out, outlen);
			*pdwDataLen = (int32_t)outlen;
		}
	}
	if (in) {
		OPENSSL_cleanse(in, n);
		free(in);
	}
	if (out) {
		OPENSSL_cleanse(out, n);
		free(out);
	}
	if (!in || !out)
		return fail(ERROR_NOT_ENOUGH_MEMORY);
	return ok ? TRUE : fail(NTE_BAD_DATA);
}

EXPORT BOOL CryptCreateHash(void *hProv, uint32_t Algid, void *hKey, int32_t dwFlags, void **phHash)
{
	(void)hKey;
	(void)dwFlags;
	if (!as_prov(hProv) || !phHash)
		return fail(ERROR_INVALID_PARAMETER);
	if (Algid != CALG_SHA1)
		return fail(NTE_BAD_ALGID);
	struct hash *x = calloc(1, sizeof *x);
	if (!x)
		return fail(ERROR_NOT_ENOUGH_MEMORY);
	x->ctx = EVP_MD_CTX_new();
	if (!x->ctx || EVP_DigestInit_ex(x->ctx, EVP_sha1(), NULL) <= 0) {
		EVP_MD_CTX_free(x->ctx);
		free(x);
		return fail(NTE_FAIL);
	}
	x->tag = TAG_HASH;
	*phHash = x;
	return TRUE;
}

EXPORT BOOL CryptHashData(void *hHash, const unsigned char *pbData, int32_t dwDataLen, int32_t dwFlags)
{
	(void)dwFlags;
	struct hash *x = as_hash(hHash);
	if (!x || dwDataLen < 0 || (!pbData && dwDataLen > 0))
		return fail(ERROR_INVALID_PARAMETER);
	if (x->finished)
		return fail(NTE_BAD_HASH_STATE);
	if (dwDataLen > 0 && EVP_DigestUpdate(x->ctx, pbData, (size_t)dwDataLen) <= 0)
		return fail(NTE_FAIL);
	return TRUE;
}

EXPORT BOOL CryptDestroyHash(void *hHash)
{
	struct hash *x = as_hash(hHash);
	if (!x)
		return fail(ERROR_INVALID_PARAMETER);
	EVP_MD_CTX_free(x->ctx);
	OPENSSL_cleanse(x, sizeof *x);
	free(x);
	return TRUE;
}

/* Checks a PKCS#1 v1.5 signature, given little-endian as CryptoAPI takes it, over the hash. */
EXPORT BOOL CryptVerifySignature(void *hHash, const unsigned char *pbSignature, int32_t dwSigLen, void *hPubKey,
				 const char *sDescription, int32_t dwFlags)
{
	(void)sDescription;
	(void)dwFlags;
	struct hash *x = as_hash(hHash);
	struct key *k = as_key(hPubKey);
	if (!x || !k || !pbSignature || dwSigLen < 0)
		return fail(ERROR_INVALID_PARAMETER);
	if (!x->finished) {
		if (EVP_DigestFinal_ex(x->ctx, x->value, &x->length) <= 0)
			return fail(NTE_FAIL);
		x->finished = 1;
	}
	if ((uint32_t)dwSigLen != (k->bits + 7) / 8)
		return fail(NTE_BAD_SIGNATURE);

	unsigned char *sig = malloc((size_t)dwSigLen);
	if (!sig)
		return fail(ERROR_NOT_ENOUGH_MEMORY);
	memcpy(sig, pbSignature, (size_t)dwSigLen);
	reverse(sig, (size_t)dwSigLen);
	EVP_PKEY_CTX *ctx = EVP_PKEY_CTX_new_from_pkey(NULL, k->pkey, NULL);
	int ok = ctx && EVP_PKEY_verify_init(ctx) > 0 && EVP_PKEY_CTX_set_rsa_padding(ctx, RSA_PKCS1_PADDING) > 0 &&
		 EVP_PKEY_CTX_set_signature_md(ctx, EVP_sha1()) > 0 &&
		 EVP_PKEY_verify(ctx, sig, (size_t)dwSigLen, x->value, x->length) == 1;
	EVP_PKEY_CTX_free(ctx);
	free(sig);
	return ok ? TRUE : fail(NTE_BAD_SIGNATURE);
}

/* ---------------------------------------------------------------- user32 */

static pthread_mutex_t message_lock = PTHREAD_MUTEX_INITIALIZER;
static char **message_names;
static int32_t message_count;

/* Registered messages are numbered from 0xC000 up, one per distinct (case-blind) name. */
EXPORT int32_t RegisterWindowMessage(const char *lpString)
{
	int32_t id = 0;
	if (!lpString || !*lpString) {
		last_error = ERROR_INVALID_PARAMETER;
		return 0;
	}
	pthread_mutex_lock(&message_lock);
	for (int32_t i = 0; i < message_count && !id; i++)
		if (strcasecmp(message_names[i], lpString) == 0)
			id = 0xC000 + i;
	if (!id && message_count < 0x4000) {
		char **grown = realloc(message_names, (size_t)(message_count + 1) * sizeof *grown);
		char *copy = strdup(lpString);
		if (grown)
			message_names = grown;
		if (grown && copy) {
			message_names[message_count] = copy;
			id = 0xC000 + message_count++;
		} else {
			free(copy);
		}
	}
	pthread_mutex_unlock(&message_lock);
	if (!id)
		last_error = ERROR_NOT_ENOUGH_MEMORY;
	return id;
}

/* Serves every SendMessage overload: there is no window to receive the message. */
EXPORT intptr_t SendMessage(void *hWnd, int32_t Msg, intptr_t wParam, intptr_t lParam)
{
	(void)hWnd;
	(void)Msg;
	(void)wParam;
	(void)lParam;
	return 0;
}

EXPORT int32_t SendMessageTimeout(void *hWnd, int32_t Msg, int32_t wParam, int32_t lParam, int32_t fuFlags,
				  int32_t uTimeout, int32_t *lpdwResult)
{
	(void)hWnd;
	(void)Msg;
	(void)wParam;
	(void)lParam;
	(void)fuFlags;
	(void)uTimeout;
	if (lpdwResult)
		*lpdwResult = 0;
	return 0;
}

EXPORT int32_t GetClassName(void *hWnd, char *lpClassName, int32_t nMaxCount)
{
	(void)hWnd;
	if (lpClassName && nMaxCount > 0)
		lpClassName[0] = 0;
	return 0;
}

EXPORT BOOL AllowSetForegroundWindow(int32_t dwProcessId)
{
	(void)dwProcessId;
	return TRUE;
}

EXPORT void *CreateWindowEx(int32_t dwExStyle, const char *lpClassName, const char *lpWindowName, int32_t dwStyle,
			    int32_t x, int32_t y, int32_t nWidth, int32_t nHeight, void *hWndParent, int32_t hMenu,
			    int32_t hInstance, int32_t lpParam)
{
	(void)dwExStyle;
	(void)lpClassName;
	(void)lpWindowName;
	(void)dwStyle;
	(void)x;
	(void)y;
	(void)nWidth;
	(void)nHeight;
	(void)hWndParent;
	(void)hMenu;
	(void)hInstance;
	(void)lpParam;
	return NULL;
}

EXPORT BOOL DestroyWindow(void *hWnd)
{
	(void)hWnd;
	return FALSE;
}

EXPORT BOOL EnableWindow(void *hWnd, BOOL bEnable)
{
	(void)hWnd;
	(void)bEnable;
	return FALSE;
}

EXPORT void *FindWindowEx(void *hwndParent, void *hwndChildAfter, const char *lpszClass, const char *lpszWindow)
{
	(void)hwndParent;
	(void)hwndChildAfter;
	(void)lpszClass;
	(void)lpszWindow;
	return NULL;
}

EXPORT BOOL FlashWindowEx(void *pfwi)
{
	(void)pfwi;
	return FALSE;
}

/*
 * There is no foreground window, unless WIN32STUB_FOREGROUND_PID names a process: then one
 * window stands for that process's top window (a browser that a stand-in helper plays, say).
 */
#define FOREGROUND_WINDOW ((void *)0xF0F0)

static int32_t foreground_pid(void)
{
	const char *pid = getenv("WIN32STUB_FOREGROUND_PID");
	return pid ? (int32_t)atoi(pid) : 0;
}

EXPORT void *GetForegroundWindow(void)
{
	return foreground_pid() > 0 ? FOREGROUND_WINDOW : NULL;
}

EXPORT void *GetWindow(void *hWnd, int32_t uCmd)
{
	(void)hWnd;
	(void)uCmd;
	return NULL;
}

EXPORT BOOL GetWindowPlacement(void *hWnd, void *lpwndpl)
{
	(void)hWnd;
	(void)lpwndpl;
	return FALSE;
}

EXPORT int32_t GetWindowThreadProcessId(void *hWnd, int32_t *lpdwProcessId)
{
	int32_t pid = foreground_pid();
	if (hWnd != FOREGROUND_WINDOW || pid <= 0)
		return 0;
	if (lpdwProcessId)
		*lpdwProcessId = pid;
	return pid;
}

EXPORT BOOL IsIconic(void *hWnd)
{
	(void)hWnd;
	return FALSE;
}

EXPORT BOOL IsWindow(void *hWnd)
{
	return hWnd == FOREGROUND_WINDOW && foreground_pid() > 0;
}

EXPORT BOOL IsWindowVisible(void *hWnd)
{
	(void)hWnd;
	return FALSE;
}

EXPORT void *LoadCursor(void *hInstance, int32_t lpCursorName)
{
	(void)hInstance;
	(void)lpCursorName;
	return NULL;
}

EXPORT BOOL MoveWindow(void *hWnd, int32_t x, int32_t y, int32_t nWidth, int32_t nHeight, BOOL bRepaint)
{
	(void)hWnd;
	(void)x;
	(void)y;
	(void)nWidth;
	(void)nHeight;
	(void)bRepaint;
	return FALSE;
}

EXPORT void SetFocus(void *hWnd)
{
	(void)hWnd;
}

EXPORT BOOL SetForegroundWindow(void *hWnd)
{
	(void)hWnd;
	return FALSE;
}

EXPORT BOOL SetWindowPlacement(void *hWnd, void *lpwndpl)
{
	(void)hWnd;
	(void)lpwndpl;
	return FALSE;
}

EXPORT BOOL ShowWindow(void *hWnd, int32_t nCmdShow)
{
	(void)hWnd;
	(void)nCmdShow;
	return FALSE;
}

struct point {
	int32_t x, y;
};

EXPORT void *WindowFromPoint(struct point Point)
{
	(void)Point;
	return NULL;
}

EXPORT BOOL RegisterHotKey(void *hWnd, int32_t id, int32_t fsModifiers, int32_t vk)
{
	(void)hWnd;
	(void)id;
	(void)fsModifiers;
	(void)vk;
	return TRUE;
}

EXPORT BOOL UnregisterHotKey(void *hWnd, int32_t id)
{
	(void)hWnd;
	(void)id;
	return TRUE;
}

EXPORT int32_t GetDlgCtrlID(void *hwndCtl)
{
	(void)hwndCtl;
	return 0;
}

EXPORT void *GetDlgItem(void *hDlg, int32_t nIDDlgItem)
{
	(void)hDlg;
	(void)nIDDlgItem;
	return NULL;
}

EXPORT BOOL SetDlgItemText(void *hDlg, int32_t nIDDlgItem, const char *lpString)
{
	(void)hDlg;
	(void)nIDDlgItem;
	(void)lpString;
	return FALSE;
}

EXPORT int32_t SendInput(int32_t nInputs, void *pInputs, int32_t cbSize)
{
	(void)nInputs;
	(void)pInputs;
	(void)cbSize;
	return 0;
}

/* The handles are ExtractIconEx's libgdiplus images (see shell32 below). */
EXPORT BOOL DestroyIcon(void *hIcon)
{
	return hIcon && GdipDisposeImage(hIcon) == 0;
}

EXPORT BOOL GetScrollBarInfo(void *hwnd, int32_t idObject, void *psbi)
{
	(void)hwnd;
	(void)idObject;
	(void)psbi;
	return FALSE;
}

EXPORT BOOL GetScrollInfo(void *hwnd, int32_t fnBar, void *lpsi)
{
	(void)hwnd;
	(void)fnBar;
	(void)lpsi;
	return FALSE;
}

EXPORT int32_t SetScrollInfo(void *hwnd, int32_t fnBar, void *lpsi, BOOL fRedraw)
{
	(void)hwnd;
	(void)fnBar;
	(void)lpsi;
	(void)fRedraw;
	return 0;
}

/* Declared under these two names by Win32.GetWindowLong, picked by pointer size. */
EXPORT void *GetWindowLong(void *hWnd, int32_t nIndex)
{
	(void)hWnd;
	(void)nIndex;
	return NULL;
}

EXPORT void *GetWindowLongPtr(void *hWnd, int32_t nIndex)
{
	(void)hWnd;
	(void)nIndex;
	return NULL;
}

/* ---------------------------------------------------------------- wtsapi32 */

EXPORT BOOL WTSRegisterSessionNotification(void *hWnd, int32_t dwFlags)
{
	(void)hWnd;
	(void)dwFlags;
	return TRUE;
}

EXPORT BOOL WTSUnRegisterSessionNotification(void *hWnd)
{
	(void)hWnd;
	return TRUE;
}

/* ---------------------------------------------------------------- shell32 */

/*
 * ExtractIconEx hands the reading of the file's icon resources to Debian's icoutils: wrestool
 * lists the icon groups (RT_GROUP_ICON) and writes one as an .ico file, icotool lists its images
 * and writes one as PNG. Each handle is a libgdiplus image of the requested size, which is what
 * an HICON is under Mono: Bitmap.GetHicon makes one and Icon.FromHandle takes one.
 */

/* Runs argv[0] from PATH with its errors discarded; returns what it wrote as a malloc'd string,
   or NULL where it could not run or failed. */
static char *run_tool(char *const argv[])
{
	posix_spawn_file_actions_t actions;
	char *out = NULL;
	size_t len = 0, cap = 0;
	int fds[2], status = -1;
	pid_t pid;
	ssize_t n;

	if (pipe2(fds, O_CLOEXEC) != 0)
		return NULL;
	posix_spawn_file_actions_init(&actions);
	posix_spawn_file_actions_adddup2(&actions, fds[1], 1);
	posix_spawn_file_actions_addopen(&actions, 2, "/dev/null", O_WRONLY, 0);
	if (posix_spawnp(&pid, argv[0], &actions, NULL, argv, environ) != 0)
		pid = -1;
	posix_spawn_file_actions_destroy(&actions);
	close(fds[1]);
	for (;;) {
		if (len + 1 >= cap) {
			char *grown = realloc(out, cap += 4096);
			if (!grown)
				break;
			out = grown;
		}
		n = read(fds[0], out + len, cap - len - 1);
		if (n < 0 && errno == EINTR)
			continue;
		if (n <= 0)
			break;
		len += n;
	}
	close(fds[0]);
	while (pid > 0 && waitpid(pid, &status, 0) < 0 && errno == EINTR)
		;
	if (!out || len + 1 > cap || !WIFEXITED(status) || WEXITSTATUS(status) != 0) {
		free(out);
		return NULL;
	}
	out[len] = 0;
	return out;
}

/* The icon groups as wrestool lists them, one line each: "--type=14 --name=N --language=L [...]". */
static int icon_groups(const char *file, char **list)
{
	char *argv[] = { "wrestool", "-l", "-t14", "--", (char *)file, NULL };
	int count = 0;

	for (char *line = *list = run_tool(argv); line && (line = strstr(line, "--type=")) != NULL; line++)
		count++;
	return count;
}

/* Loads the group's image of size x size from the .ico at ico, scaled where it has no such
   image (the largest one is taken then), as an HICON; NULL where it fails. */
static void *icon_image(char *ico, char *png, int size)
{
	char *list_argv[] = { "icotool", "-l", ico, NULL }, index[16], *list, *line, *out;
	char *extract_argv[] = { "icotool", "-x", "-i", index, "-o", png, ico, NULL };
	int best = 0, best_width = 0, best_depth = 0, i, width, depth;
	void *image = NULL, *scaled = NULL, *graphics = NULL, *hicon = NULL;
	uint16_t wide[256];

	if (!(list = run_tool(list_argv)))
		return NULL;
	for (line = strstr(list, "--index="); line; line = strstr(line + 1, "--index=")) {
		if (sscanf(line, "--index=%d --width=%d --height=%*d --bit-depth=%d", &i, &width, &depth) != 3)
			continue;
		/* The image of that size with the most colours, else the largest. */
		if (best_width == size ? (width == size && depth > best_depth) : (width == size || width > best_width)) {
			best = i;
			best_width = width;
			best_depth = depth;
		}
	}
	free(list);
	snprintf(index, sizeof(index), "%d", best);
	if (!best || !(out = run_tool(extract_argv)))
		return NULL;
	free(out);
	for (i = 0; png[i] && i < 255; i++)
		wide[i] = (unsigned char)png[i];
	wide[i] = 0;
	if (GdipCreateBitmapFromFile(wide, &image) == 0 &&
	    GdipCreateBitmapFromScan0(size, size, 0, PixelFormat32bppARGB, NULL, &scaled) == 0 &&
	    GdipGetImageGraphicsContext(scaled, &graphics) == 0) {
		GdipSetInterpolationMode(graphics, InterpolationModeHighQualityBicubic);
		if (GdipDrawImageRectI(graphics, image, 0, 0, size, size) != 0 || GdipCreateHICONFromBitmap(scaled, &hicon) != 0)
			hicon = NULL;
	}
	if (graphics)
		GdipDeleteGraphics(graphics);
	if (scaled)
		GdipDisposeImage(scaled);
	if (image)
		GdipDisposeImage(image);
	return hicon;
}

EXPORT int32_t ExtractIconEx(const char *lpszFile, int32_t nIconIndex, void **phiconLarge, void **phiconSmall,
			     int32_t nIcons)
{
	char *list, *line, *next, dir[] = "/tmp/iconsXXXXXX", ico[64], png[64];
	int count = icon_groups(lpszFile, &list), extracted = 0, group = 0;

	if (nIconIndex == -1 && !phiconLarge && !phiconSmall) {
		free(list);
		return count;
	}
	if (nIconIndex < 0 || !mkdtemp(dir)) {
		free(list);
		return 0;
	}
	snprintf(ico, sizeof(ico), "%s/group.ico", dir);
	snprintf(png, sizeof(png), "%s/image.png", dir);
	for (line = list; line && *line && extracted < nIcons; line = next) {
		char *language, *quote, *out;

		if ((next = strchr(line, '\n')) != NULL)
			*next++ = 0;
		else
			next = line + strlen(line);
		if (strncmp(line, "--type=14 --name=", 17) != 0 || !(language = strstr(line, " --language=")) ||
		    group++ < nIconIndex)
			continue;
		/* Cuts "--name=N" and "--language=L" out of the line; a string name is listed in
		   quotes, and wrestool takes it back with a leading '+'. */
		*language++ = 0;
		language[strcspn(language, " ")] = 0;
		if (line[17] == '\'' && (quote = strrchr(line + 18, '\'')) != NULL) {
			*quote = 0;
			line[17] = '+';
		}
		char *argv[] = { "wrestool", "-x", "-t14", line + 10, language, "-o", ico, "--", (char *)lpszFile, NULL };
		if (!(out = run_tool(argv)))
			break;
		free(out);
		if (phiconLarge)
			phiconLarge[extracted] = icon_image(ico, png, 32);
		if (phiconSmall)
			phiconSmall[extracted] = icon_image(ico, png, 16);
		extracted++;
	}
	free(list);
	unlink(png);
	unlink(ico);
	rmdir(dir);
	return extracted;
}

EXPORT void *SHGetFileInfo(const char *pszPath, int32_t dwFileAttributes, void *psfi, int32_t cbFileInfo,
			   int32_t uFlags)
{
	(void)pszPath;
	(void)dwFileAttributes;
	(void)psfi;
	(void)cbFileInfo;
	(void)uFlags;
	return NULL;
}

/* ---------------------------------------------------------------- oleacc */

EXPORT int32_t ObjectFromLresult(int32_t lResult, void *riid, int32_t wParam, void **ppvObject)
{
	(void)lResult;
	(void)riid;
	(void)wParam;
	if (ppvObject)
		*ppvObject = NULL;
	return E_FAIL;
}
