/* Stand-in for the Windows kernel32 global atom table, as CurNavi calls it (GlobalAddAtomA,
 * GlobalDeleteAtom); Mono loads it as libkernel32.so from beside CurNavi.exe. The table lives in
 * this process only. Like Windows, a string (compared without regard to case) keeps one atom in
 * the string-atom range 0xC000-0xFFFF with a reference count, and the atom is freed when the
 * count drops to zero. */
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define FIRST_ATOM 0xC000
#define ATOM_COUNT 0x4000

static char *names[ATOM_COUNT];
static int refs[ATOM_COUNT];

unsigned short GlobalAddAtomA(const char *name)
{
    int i, free_slot = -1;
    if (name == NULL || *name == '\0')
        return 0;
    for (i = 0; i < ATOM_COUNT; i++) {
        if (names[i] != NULL && strcasecmp(names[i], name) == 0) {
            refs[i]++;
            return (unsigned short)(FIRST_ATOM + i);
        }
        if (names[i] == NULL && free_slot < 0)
            free_slot = i;
    }
    if (free_slot < 0)
        return 0;
    names[free_slot] = strdup(name);
    refs[free_slot] = 1;
    return (unsigned short)(FIRST_ATOM + free_slot);
}

/* Returns 0 on success and the atom itself when it names no string, as Windows does. */
unsigned short GlobalDeleteAtom(unsigned short atom)
{
    int i = atom - FIRST_ATOM;
    if (atom < FIRST_ATOM || names[i] == NULL)
        return atom;
    if (--refs[i] == 0) {
        free(names[i]);
        names[i] = NULL;
    }
    return 0;
}
