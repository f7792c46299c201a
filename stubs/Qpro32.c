/* Stand-in for Qpro32.dll, the native helper library: only the two shifts that
   modGlobal and clsPanelHistory call. The value is a 16-bit word, taken unsigned. */
int ShiftIL(short value, int numbits)
{
    return (int)(unsigned short)value << numbits;
}

int ShiftIR(short value, int numbits)
{
    return (int)((unsigned short)value >> numbits);
}
