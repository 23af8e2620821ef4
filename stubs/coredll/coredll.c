/* Stand-in for Windows CE's coredll.dll SipShowIM, which shows (1) or hides (0) the handheld's
   on-screen keyboard. These machines have none: it does nothing and reports success. TORRIFEN's
   build compiles it with gcc to libcoredll.so beside the program, where Mono finds "coredll.dll". */
int SipShowIM(int dwFlag)
{
    (void)dwFlag;
    return 1;
}
