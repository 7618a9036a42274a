/* Stand-in for OleCreatePictureIndirect of the Windows DLL OleAut32.dll, built as libOleAut32.so, which
   Mono loads for "OleAut32.dll". Mono on Linux passes (picdesc, iid, fOwn) and takes the returned pointer
   as the picture, so this returns a minimal COM object (QueryInterface, AddRef, Release) that keeps the
   handle from the PICTDESC. */
#include <stdlib.h>

typedef struct Picture Picture;
typedef struct {
    long (*QueryInterface)(Picture *self, const void *iid, void **object);
    unsigned long (*AddRef)(Picture *self);
    unsigned long (*Release)(Picture *self);
} PictureVtbl;

/* PICTDESC: size, picture type, then the bitmap or icon handle. */
typedef struct { int cbSizeofstruct; int picType; void *handle; } PICTDESC;

struct Picture { const PictureVtbl *vtbl; unsigned long refs; int picType; void *handle; };

static unsigned long AddRef(Picture *self) { return ++self->refs; }

static unsigned long Release(Picture *self) {
    unsigned long refs = --self->refs;
    if (refs == 0) free(self);
    return refs;
}

static long QueryInterface(Picture *self, const void *iid, void **object) {
    (void)iid;
    *object = self;
    AddRef(self);
    return 0;
}

static const PictureVtbl vtbl = { QueryInterface, AddRef, Release };

void *OleCreatePictureIndirect(const PICTDESC *picdesc, const void *iid, int fOwn) {
    (void)iid; (void)fOwn;
    Picture *picture = calloc(1, sizeof(Picture));
    picture->vtbl = &vtbl;
    picture->refs = 1;
    picture->picType = picdesc->picType;
    picture->handle = picdesc->handle;
    return picture;
}
