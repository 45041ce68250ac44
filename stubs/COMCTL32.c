/* Stand-in for the Windows COMCTL32.dll: only InitCommonControls, which XPInit.Main calls. Under Mono the
   Windows Forms controls draw themselves, so there is nothing to register. */
void InitCommonControls(void)
{
}
