/*
 * Plain stand-in for cryp2007.dll, the native Windows licence library that can't be had here.
 * Built with gcc into libcryp2007.so, which Mono loads for the name "cryp2007.dll". It holds no
 * licence and grants none: every check answers unlicensed, every code and transfer is refused,
 * and the activation server it stands for always refuses.
 */
#include <stdio.h>
#include <string.h>
#include <unistd.h>

#define TRANSFER_FILE "cryp2007.trf"

/* This machine's serialization code: a hash of its host name as XXXX-XXXX-XXXX-XXXX (19 characters). */
static void machine_code(char *out)
{
	char host[256] = "";
	unsigned long long h = 14695981039346656037ULL;
	gethostname(host, sizeof host - 1);
	for (const char *p = host; *p; p++)
		h = (h ^ (unsigned char)*p) * 1099511628211ULL;
	sprintf(out, "%04llX-%04llX-%04llX-%04llX",
		(h >> 48) & 0xFFFF, (h >> 32) & 0xFFFF, (h >> 16) & 0xFFFF, h & 0xFFFF);
}

short GetEncryptedInfo(char *scode)
{
	machine_code(scode);
	return 1;
}

short TransferHardwareID(void)
{
	char code[20];
	FILE *f = fopen(TRANSFER_FILE, "w");
	if (!f)
		return 0;
	machine_code(code);
	fprintf(f, "%s\n", code);
	fclose(f);
	return 1;
}

/* No licence can be in a transfer file, and there is none to hand over. */
short GetTransferCode(void) { return 0; }
short SetTransferCode(short ne) { (void)ne; return 0; }

short IsLicensed(short ne) { (void)ne; return 0; }
short LicenseCheck(short ne) { (void)ne; return 0; }
short CheckActivationCode(short ne) { (void)ne; return 0; }
short SetActivationCode(const char *acode) { (void)acode; return 0; }

/* No trial is granted. */
short GetRuns(void) { return 0; }
short GetDaysLeft(void) { return 0; }

short SetGlobals(short pk, const char *cf) { (void)pk; (void)cf; return 1; }
short SetTrialSettings(short rn, short da, short us, short ne) { (void)rn; (void)da; (void)us; (void)ne; return 1; }
short ResetControlFile(void) { return 1; }
short UsersCheck(void) { return 1; }
short UsersUpdate(void) { return 1; }

/* cf and ci point at the caller's string buffers; ci gets this machine's code, cut to its length. */
short Crypto(short re, short rn, short da, short us, short ne, short sc, char **cf, char **ci, short df)
{
	char code[20];
	(void)re; (void)rn; (void)da; (void)us; (void)ne; (void)sc; (void)cf; (void)df;
	if (ci && *ci) {
		size_t n = strlen(*ci);
		machine_code(code);
		memcpy(*ci, code, n < strlen(code) ? n : strlen(code));
	}
	return 0;
}

/* The activation server is not rebuilt: this stands for one that takes the request and refuses it. */
short InetSendCode(const char *url, const char *path, short port, const char *code, const char *pass)
{
	(void)url; (void)path; (void)port; (void)code; (void)pass;
	return 1;
}

short InetGetCode(char *inetcode)
{
	strcpy(inetcode, "ERROR");
	return 1;
}
