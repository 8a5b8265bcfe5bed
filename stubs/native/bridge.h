/* Window-message bridge for the native stand-ins (see bridge.c). */
void bridge_post(int hwnd, int msg, int wparam, int lparam);
