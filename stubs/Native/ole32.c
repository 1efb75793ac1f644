/* Stand-in for Ole32's CreateBindCtx, a COM service this machine lacks. It hands out a bind
 * context laid out as a COM object (IUnknown, then IBindCtx's methods) whose
 * GetRunningObjectTable gives a running-object table whose Revoke drops a registration that
 * liboleaut32.so's RegisterActiveObject made. Other methods answer E_NOTIMPL. */
#include <stddef.h>

#define E_NOTIMPL ((long)0x80004001)

extern int rot_revoke(int cookie);

typedef struct Obj { void **vtbl; } Obj;

static long QueryInterface(Obj *self, const void *iid, void **out) { (void)iid; *out = self; return 0; }
static unsigned long AddRef(Obj *self) { (void)self; return 1; }
static unsigned long Release(Obj *self) { (void)self; return 1; }
static long NotImpl(Obj *self) { (void)self; return E_NOTIMPL; }

/* IRunningObjectTable: Register, Revoke, IsRunning, GetObject, NoteChangeTime,
 * GetTimeOfLastChange, EnumRunning */
static long Rot_Revoke(Obj *self, int cookie) { (void)self; return rot_revoke(cookie); }
static void *s_RotVtbl[] = { QueryInterface, AddRef, Release, NotImpl, Rot_Revoke,
                             NotImpl, NotImpl, NotImpl, NotImpl, NotImpl };
static Obj s_Rot = { s_RotVtbl };

/* IBindCtx: RegisterObjectBound, RevokeObjectBound, ReleaseBoundObjects, SetBindOptions,
 * GetBindOptions, GetRunningObjectTable, RegisterObjectParam, GetObjectParam,
 * EnumObjectParam, RevokeObjectParam */
static long Ctx_GetRunningObjectTable(Obj *self, Obj **rot) { (void)self; *rot = &s_Rot; return 0; }
static void *s_CtxVtbl[] = { QueryInterface, AddRef, Release, NotImpl, NotImpl, NotImpl,
                             NotImpl, NotImpl, Ctx_GetRunningObjectTable, NotImpl, NotImpl,
                             NotImpl, NotImpl };
static Obj s_Ctx = { s_CtxVtbl };

int CreateBindCtx(int reserved, Obj **ctx)
{
    (void)reserved;
    *ctx = &s_Ctx;
    return 0;
}
