/* Stands in for Windows' PostMessage in native code: hands (hWnd, msg, wParam, lParam) to Bridge.dll's WindowMessage.Post. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <limits.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <mono/jit/jit.h>
#include <mono/metadata/appdomain.h>
#include <mono/metadata/assembly.h>
#include <mono/metadata/class.h>
#include <mono/metadata/threads.h>
#include "bridge.h"

/* The mono_* symbols are left unresolved: they are found in the running mono process. */

static pthread_once_t once = PTHREAD_ONCE_INIT;
static MonoMethod *post;

/* Bridge.dll lies beside this library. */
static void find_post(void)
{
	Dl_info info;
	char path[PATH_MAX + 16];
	char *slash;
	MonoAssembly *assembly;
	MonoClass *klass;

	if (!dladdr((void *)find_post, &info) || !realpath(info.dli_fname, path))
		return;
	slash = strrchr(path, '/');
	strcpy(slash + 1, "Bridge.dll");
	assembly = mono_domain_assembly_open(mono_get_root_domain(), path);
	if (!assembly) {
		fprintf(stderr, "bridge: cannot open %s\n", path);
		return;
	}
	klass = mono_class_from_name(mono_assembly_get_image(assembly), "Bridge", "WindowMessage");
	if (klass)
		post = mono_class_get_method_from_name(klass, "Post", 4);
	if (!post)
		fprintf(stderr, "bridge: no Bridge.WindowMessage.Post in %s\n", path);
}

/* Not in the public headers: the pair the runtime's own native-to-managed wrappers use. A thread the
 * runtime does not know stays attached, and between calls every thread is left in the state in which a
 * garbage collection goes on without it (an attach and detach per call deadlocked with collections). */
void *mono_threads_attach_coop(MonoDomain *domain, void **dummy);
void mono_threads_detach_coop(void *cookie, void **dummy);

/* Callable from any thread, the runtime's own included (from inside a P/Invoke). */
void bridge_post(int hwnd, int msg, int wparam, int lparam)
{
	void *args[4] = { &hwnd, &msg, &wparam, &lparam };
	MonoObject *exc = NULL;
	void *dummy, *cookie = mono_threads_attach_coop(mono_get_root_domain(), &dummy);

	pthread_once(&once, find_post);
	if (post)
		mono_runtime_invoke(post, NULL, args, &exc);
	mono_threads_detach_coop(cookie, &dummy);
}
