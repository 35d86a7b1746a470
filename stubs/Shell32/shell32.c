/* Stand-in for ShellExecuteEx of the Windows shell (shell32.dll), which this machine lacks.
 * MirrorStd.exe.config maps shell32.dll to this library. It reads the verb and the file from the
 * SHELLEXECUTEINFO that frmMain hands it (laid out as frmMain.PopupAndActivation.vb declares it,
 * strings marshaled as Ansi), prints them, and answers success. */
#include <stdio.h>

typedef struct {
    int cbSize;
    int fMask;
    int hwnd;
    const char *lpVerb;
    const char *lpFile;
    const char *lpParameters;
    const char *lpDirectory;
    int nShow;
    int hInstApp;
    int lpIDList;
    const char *lpClass;
    int hkeyClass;
    int dwHotKey;
    int hIcon;
    int hProcess;
} SHELLEXECUTEINFO;

long long ShellExecuteEx(SHELLEXECUTEINFO *sei)
{
    printf("ShellExecuteEx: %s %s\n", sei->lpVerb ? sei->lpVerb : "open", sei->lpFile ? sei->lpFile : "");
    fflush(stdout);
    return 1;
}
