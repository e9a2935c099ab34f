/* Stands in for the Windows DLLs the program calls (user32.dll, dwmapi.dll), mapped by <dllmap> in src/App.config; each reports success and does nothing.
   Also carries a no-op pango_fc_font_map_set_config, loaded with LD_PRELOAD, so libgdiplus keeps
   the system fontconfig for a PrivateFontCollection. */
#include <stdint.h>

int RegisterHotKey(void *hWnd, int id, int fsModifiers, int vk) { return 1; }
int UnregisterHotKey(void *hWnd, int id) { return 1; }
int ReleaseCapture(void) { return 1; }
intptr_t SendMessage(void *hWnd, unsigned int msg, intptr_t wParam, intptr_t lParam) { return 0; }
int DwmExtendFrameIntoClientArea(void *hWnd, const void *margins) { return 0; }
int DwmSetWindowAttribute(void *hWnd, int attr, const void *value, int size) { return 0; }

void pango_fc_font_map_set_config(void *map, void *config) { }
