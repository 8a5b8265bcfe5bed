/* Stands in for the watchdog's WD.dll: StartWD, SendMsg, StopWD and CloseWD, which the code calls when WD.exe is there. */

static int started;

int StartWD(void)
{
    started = 1;
    return 1;
}

/* The path of the program to watch, sent again and again as a heartbeat. */
int SendMsg(const char *path)
{
    return started && path;
}

int StopWD(void)
{
    return started;
}

int CloseWD(void)
{
    int was = started;
    started = 0;
    return was;
}
