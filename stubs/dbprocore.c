/* Stand-in for the 3D engine core's string heap (DBProCore.dll, CreateSingleString), which cannot be
 * had on Linux. Strings are handed out from one region mapped below 4 GiB, because the editor keeps
 * their addresses in 32-bit integers. A released string is cleared, as a real heap reuses its memory. */
#include <stdint.h>
#include <string.h>
#include <sys/mman.h>

#define ARENA_SIZE (64u << 20)
#define MAX_BLOCKS 4096

static char *arena;
static uint32_t arena_used;
static struct { uint32_t address, size; int live; } blocks[MAX_BLOCKS];
static int block_count;

static int reserve_arena(void)
{
    uintptr_t hint;
    for (hint = 0x10000000u; hint + ARENA_SIZE <= 0x100000000u; hint += ARENA_SIZE) {
        void *p = mmap((void *)hint, ARENA_SIZE, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS, -1, 0);
        if (p == MAP_FAILED)
            return 0;
        if ((uintptr_t)p + ARENA_SIZE <= 0x100000000u) {
            arena = p;
            return 1;
        }
        munmap(p, ARENA_SIZE);
    }
    return 0;
}

static uint32_t allocate(uint32_t size)
{
    int i;
    size = (size + 15u) & ~15u;
    for (i = 0; i < block_count; i++)
        if (!blocks[i].live && blocks[i].size >= size) {
            blocks[i].live = 1;
            return blocks[i].address;
        }
    if (block_count == MAX_BLOCKS || (!arena && !reserve_arena()) || ARENA_SIZE - arena_used < size)
        return 0;
    blocks[block_count].address = (uint32_t)(uintptr_t)(arena + arena_used);
    blocks[block_count].size = size;
    blocks[block_count].live = 1;
    arena_used += size;
    return blocks[block_count++].address;
}

static void release(uint32_t address)
{
    int i;
    for (i = 0; i < block_count; i++)
        if (blocks[i].live && blocks[i].address == address) {
            blocks[i].live = 0;
            memset((void *)(uintptr_t)address, 0, blocks[i].size);
        }
}

/* Frees the heap's string that slot holds, then gives slot a new buffer of size bytes, or 0. */
void CreateSingleString(uint32_t *slot, uint32_t size)
{
    if (*slot)
        release(*slot);
    *slot = size ? allocate(size) : 0;
}
