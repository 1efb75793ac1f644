/* Stand-in for the one user32 entry point the project calls on Mono (ProductTree's selection
 * handler). A keyboard is a device this machine lacks: no key is ever held down. */
short GetAsyncKeyState(int vkey)
{
    (void)vkey;
    return 0;
}
