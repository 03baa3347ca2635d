/* Stand-in for Windows' advapi32 IsTextUnicode, for running under Mono.
   Runs the byte-order-mark, zero-extended-ASCII and statistics tests, in the native (little-endian)
   and the reverse byte order. *lpiResult holds the tests to run on entry, those that passed on
   return; the result is nonzero when a native-order test passed. */

#define ASCII16 0x1
#define STATISTICS 0x2
#define SIGNATURE 0x8
#define REVERSE(t) ((t) << 4)

/* Passed tests, for the byte order whose low byte of each word is at offset lo (0 or 1). */
static int run_tests(const unsigned char *b, int n, int lo)
{
    int i, passed = 0, ascii = 1, nonzero = 0;
    long dlo = 0, dhi = 0;

    if (n < 2)
        return 0;
    if (b[lo] == 0xFF && b[1 - lo] == 0xFE)
        passed |= SIGNATURE;
    for (i = 0; i + 1 < n; i += 2) {
        if (b[i + 1 - lo] != 0)
            ascii = 0;
        if (b[i + lo] != 0)
            nonzero = 1;
        if (i > 0) {
            dlo += b[i + lo] > b[i - 2 + lo] ? b[i + lo] - b[i - 2 + lo] : b[i - 2 + lo] - b[i + lo];
            dhi += b[i + 1 - lo] > b[i - 1 - lo] ? b[i + 1 - lo] - b[i - 1 - lo] : b[i - 1 - lo] - b[i + 1 - lo];
        }
    }
    if (ascii && nonzero)
        passed |= ASCII16;
    /* In UTF-16 text the low bytes of neighbouring characters differ far more than the high bytes. */
    if (dlo > 3 * dhi)
        passed |= STATISTICS;
    return passed;
}

int IsTextUnicode(const void *lpv, int iSize, int *lpiResult)
{
    int all = ASCII16 | STATISTICS | SIGNATURE;
    int wanted = lpiResult ? *lpiResult : all | REVERSE(all);
    int passed = run_tests(lpv, iSize, 0) | REVERSE(run_tests(lpv, iSize, 1));

    passed &= wanted;
    if (lpiResult)
        *lpiResult = passed;
    return (passed & all) != 0;
}
