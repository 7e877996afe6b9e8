/*
 * Stand-in for the Windows user32.dll that 001 InteropRichTextBox and 009 InteropTextBox call.
 * Mono looks for libuser32.so beside the program, finds this library, and calls the entry points
 * below. Each one hands its call on, through Mono's embedding API (exported by the mono binary),
 * to the managed class User32Stub.User32 in User32Stub.dll beside this library, which does the
 * work: the edit-control line messages and a plain US keyboard layout.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdint.h>
#include <stdio.h>
#include <string.h>

/* The few embedding functions used, declared here; the running mono binary provides them. */
extern void *mono_domain_get(void);
extern void *mono_domain_assembly_open(void *domain, const char *name);
extern void *mono_assembly_get_image(void *assembly);
extern void *mono_class_from_name(void *image, const char *name_space, const char *name);
extern void *mono_class_get_method_from_name(void *klass, const char *name, int param_count);
extern void *mono_runtime_invoke(void *method, void *obj, void **params, void **exc);
extern void *mono_object_unbox(void *obj);

static void *stub_class;

/* Finds a static method of User32Stub.User32, loading User32Stub.dll from this library's folder. */
static void *method(const char *name, int param_count)
{
    if (!stub_class) {
        Dl_info info;
        char path[4096];
        if (!dladdr((void *)method, &info) || strlen(info.dli_fname) >= sizeof path - 16)
            return NULL;
        strcpy(path, info.dli_fname);
        char *slash = strrchr(path, '/');
        strcpy(slash ? slash + 1 : path, "User32Stub.dll");
        void *assembly = mono_domain_assembly_open(mono_domain_get(), path);
        if (!assembly)
            return NULL;
        stub_class = mono_class_from_name(mono_assembly_get_image(assembly), "User32Stub", "User32");
        if (!stub_class)
            return NULL;
    }
    return mono_class_get_method_from_name(stub_class, name, param_count);
}

/* Invokes the method and returns its unboxed result, or NULL when it failed. */
static void *invoke(void *m, void **args)
{
    void *exc = NULL;
    void *result = m ? mono_runtime_invoke(m, NULL, args, &exc) : NULL;
    if (exc || !result) {
        fprintf(stderr, "libuser32: managed call failed\n");
        return NULL;
    }
    return mono_object_unbox(result);
}

#define CALL(type, name, count, ...)                          \
    static void *m_;                                          \
    if (!m_) m_ = method(name, count);                        \
    void *args_[] = { __VA_ARGS__ };                          \
    type *r_ = invoke(m_, args_);                             \
    return r_ ? *r_ : 0;

static intptr_t send_message(intptr_t hwnd, uint32_t msg, intptr_t wparam, intptr_t lparam, uint8_t wide)
{
    CALL(intptr_t, "SendMessage", 5, &hwnd, &msg, &wparam, &lparam, &wide)
}

/* One byte a character: what Mono hands over for an Auto or Ansi string. */
intptr_t SendMessage(intptr_t hwnd, uint32_t msg, intptr_t wparam, intptr_t lparam)
{
    return send_message(hwnd, msg, wparam, lparam, 0);
}

/* UTF-16 characters. */
intptr_t SendMessageW(intptr_t hwnd, uint32_t msg, intptr_t wparam, intptr_t lparam)
{
    return send_message(hwnd, msg, wparam, lparam, 1);
}

uint32_t MapVirtualKey(uint32_t code, uint32_t map_type)
{
    CALL(uint32_t, "MapVirtualKey", 2, &code, &map_type)
}

int32_t GetKeyboardState(uint8_t *state)
{
    intptr_t p = (intptr_t)state;
    CALL(uint8_t, "GetKeyboardState", 1, &p)
}

intptr_t GetKeyboardLayout(uint32_t thread)
{
    CALL(intptr_t, "GetKeyboardLayout", 1, &thread)
}

int32_t ToUnicode(uint32_t vk, uint32_t scan, const uint8_t *state, uint16_t *buffer, int32_t size, uint32_t flags)
{
    intptr_t s = (intptr_t)state, b = (intptr_t)buffer;
    CALL(int32_t, "ToUnicode", 5, &vk, &scan, &s, &b, &size)
}

int32_t ToUnicodeEx(uint32_t vk, uint32_t scan, const uint8_t *state, uint16_t *buffer, int32_t size, uint32_t flags, intptr_t layout)
{
    return ToUnicode(vk, scan, state, buffer, size, flags);
}
