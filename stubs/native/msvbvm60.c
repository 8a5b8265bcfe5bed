/* Stands in for the Visual Basic 6 runtime msvbvm60.dll: VarPtr, remembering whole addresses that its Integer result cuts to the low half. */
#include <pthread.h>
#include <stdint.h>
#include <stddef.h>

#define SLOTS 64

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static uintptr_t seen[SLOTS];
static unsigned next;

int VarPtr(unsigned char *var)
{
	pthread_mutex_lock(&lock);
	seen[next++ % SLOTS] = (uintptr_t)var;
	pthread_mutex_unlock(&lock);
	return (int)(uintptr_t)var;
}

/* The latest address VarPtr gave whose low half is low (used by IPPlugin's VGetSnapShot). */
void *VarPtrAddress(int low)
{
	void *found = NULL;
	unsigned i;

	pthread_mutex_lock(&lock);
	for (i = 1; i <= SLOTS && i <= next; i++)
		if ((uint32_t)seen[(next - i) % SLOTS] == (uint32_t)low) {
			found = (void *)seen[(next - i) % SLOTS];
			break;
		}
	pthread_mutex_unlock(&lock);
	return found;
}
