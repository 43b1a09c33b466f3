/* Stand-in for BthUtil, the Windows Mobile Bluetooth library: the radio keeps the mode last set. */
static int mode;

int BthGetMode(int *m)
{
    *m = mode;
    return 0;
}

int BthSetMode(int m)
{
    mode = m;
    return 0;
}
