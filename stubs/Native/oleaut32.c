/* Stand-in for Windows' running-object table (oleaut32's RegisterActiveObject), a COM service
 * this machine lacks. Registrations are kept in a small table; libOle32.so's running-object
 * table revokes them through rot_revoke. */
#include <stddef.h>

#define MAX_REG 64

static void *s_Objects[MAX_REG];
static int s_Cookies[MAX_REG];
static int s_Next = 1;

int RegisterActiveObject(void *punk, const void *rclsid, unsigned int flags, int *pdwRegister)
{
    (void)rclsid; (void)flags;
    for (int i = 0; i < MAX_REG; i++) {
        if (s_Cookies[i] == 0) {
            s_Objects[i] = punk;
            s_Cookies[i] = s_Next++;
            *pdwRegister = s_Cookies[i];
            return 0; /* S_OK */
        }
    }
    *pdwRegister = 0;
    return (int)0x8007000E; /* E_OUTOFMEMORY */
}

/* Drops one registration; E_INVALIDARG when the cookie is unknown. */
int rot_revoke(int cookie)
{
    for (int i = 0; i < MAX_REG; i++) {
        if (cookie != 0 && s_Cookies[i] == cookie) {
            s_Cookies[i] = 0;
            s_Objects[i] = NULL;
            return 0;
        }
    }
    return (int)0x80070057;
}
