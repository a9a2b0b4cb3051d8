/*
 * Stand-in for user32.dll (built as libuser32.so): SendMessageA, for the one message the program
 * sends, BFFM_SETSELECTION, which tells shell32's folder chooser where to open.
 */
#define WM_USER 0x400
#define BFFM_SETSELECTION (WM_USER + 103)

void shell32_set_selection(const char *path);

int SendMessageA(int hwnd, int msg, int wParam, const char *lParam)
{
    if (msg == BFFM_SETSELECTION && wParam && lParam) shell32_set_selection(lParam);
    return 0;
}
