/*
 * Stand-in for the OCR engine houseofrecdll.dll, a Windows DLL that can't be had here.
 * It holds only the three calls that src/Module2.vb declares. The engine checks the contract
 * number and this stand-in refuses every one, so no recognition is done behind that check.
 * Built into libhouseofrecdll.so; src/App.config maps the decorated names onto it.
 */

/* Refuses every contract number. */
int hordll_init(const char *userid)
{
    return -1;
}

/* Refuses likewise and answers with an empty result: the terminator 13 in the first byte. */
int hordll_rec(const char *userid, short imgXp, short imgYp, short imgNp,
               unsigned char moji, unsigned char kasuretogirefp, unsigned char layout,
               int x1, int y1, int x2, int y2,
               unsigned char *ninImage, unsigned char *rectxt)
{
    rectxt[0] = 13;
    return -1;
}

int hordll_memory_free(void)
{
    return 0;
}
