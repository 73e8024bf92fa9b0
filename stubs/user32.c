/* Stand-in for the three user32 calls that the program makes (SetWindowLongA, SetParent,
 * PostMessageA), for Linux and Mono. It forwards each call to Mono's own window layer, the
 * internal class System.Windows.Forms.XplatUI, through Mono's embedding API, which the running
 * mono executable exports (so this library is not linked against libmono). */
#include <stdint.h>
#include <mono/jit/jit.h>
#include <mono/metadata/assembly.h>
#include <mono/metadata/class.h>
#include <mono/metadata/object.h>

/* Calls the static method XplatUI.name, which takes argc arguments, and returns its result. */
static MonoObject *xplatui(const char *name, int argc, void **args)
{
    static MonoClass *cls;
    MonoMethod *method;

    if (!cls) {
        MonoImage *image = mono_image_loaded("System.Windows.Forms");
        if (!image || !(cls = mono_class_from_name(image, "System.Windows.Forms", "XplatUI")))
            return NULL;
    }
    if (!(method = mono_class_get_method_from_name(cls, name, argc)))
        return NULL;
    return mono_runtime_invoke(method, NULL, args, NULL);
}

/* Under X11 the window becomes a child window through SetParent alone: no style to change. */
int64_t SetWindowLongA(uint32_t hwnd, int32_t index, uint32_t value)
{
    return 0;
}

uint32_t SetParent(uint32_t child, uint32_t parent)
{
    intptr_t handle = child, hparent = parent;
    void *args[] = { &handle, &hparent };
    MonoObject *old = xplatui("SetParent", 2, args);
    return old ? (uint32_t)*(intptr_t *)mono_object_unbox(old) : 0;
}

int64_t PostMessageA(intptr_t hwnd, uint32_t msg, uint32_t wparam, uint32_t lparam)
{
    intptr_t wp = wparam, lp = lparam;
    int32_t message = (int32_t)msg;
    void *args[] = { &hwnd, &message, &wp, &lp };
    MonoObject *ok = xplatui("PostMessage", 4, args);
    return ok ? *(uint8_t *)mono_object_unbox(ok) : 0;
}
