/* Stand-in for user32.dll's PeekMessage, which Mono lacks. Mono finds this library for
   "user32.dll" by its file name, libuser32.so. It answers through the handler that
   PeekMessageHandler.vb registers: true when a message waits in the program's queue. */
typedef int (*message_waits_handler)(void);

static message_waits_handler message_waits;

void SetPeekMessageHandler(message_waits_handler handler)
{
    message_waits = handler;
}

int PeekMessage(void *msg, void *hwnd, unsigned filter_min, unsigned filter_max, unsigned flags)
{
    return message_waits != 0 && message_waits();
}
