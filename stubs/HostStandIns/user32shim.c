/* Stand-in for USER32.DLL under Mono, written for this project: SetParent is handed to the start
   program, which registers its handler with user32shim_set_handler; GetScrollPos reports no scroll,
   since the stand-in windows keep no native scroll bars. */
typedef void *(*set_parent_handler)(void *child, int new_parent);

static set_parent_handler handler;

void user32shim_set_handler(set_parent_handler h)
{
    handler = h;
}

void *SetParent(void *child, int new_parent)
{
    return handler ? handler(child, new_parent) : 0;
}

int GetScrollPos(void *hwnd, short bar)
{
    return 0;
}
