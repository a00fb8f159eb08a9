/* Stand-in for Windows' wininet.dll InternetSetOptionA, which IEProxyReload declares: a plain
   native library, libwininet.so. There is no browser here to reload its proxy settings, so the
   call does nothing and returns TRUE. */
unsigned int InternetSetOptionA(unsigned int hinternet, unsigned int option, unsigned int buffer,
                                unsigned int length)
{
    return 1;
}
