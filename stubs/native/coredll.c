/* Stand-in for the phone's coredll.dll: the window-style calls of the list view.
   It keeps the style words it is given per window: GetWindowLong/SetWindowLong per index,
   and the list view's extended style per window (LVM_SET/GETEXTENDEDLISTVIEWSTYLE). */
#include <stdint.h>

#define LVM_SETEXTENDEDLISTVIEWSTYLE 0x1036
#define LVM_GETEXTENDEDLISTVIEWSTYLE 0x1037
#define SLOTS 256

static struct { void *hWnd; intptr_t key; int32_t value; } words[SLOTS];
static int used;

static int32_t *word(void *hWnd, intptr_t key)
{
	int i;
	for (i = 0; i < used; i++)
		if (words[i].hWnd == hWnd && words[i].key == key)
			return &words[i].value;
	if (used == SLOTS)
		used = 0;
	words[used].hWnd = hWnd;
	words[used].key = key;
	words[used].value = 0;
	return &words[used++].value;
}

int32_t GetWindowLong(void *hWnd, int32_t nIndex) { return *word(hWnd, nIndex); }

int32_t SetWindowLong(void *hWnd, int32_t nIndex, int32_t dwNewLong)
{
	int32_t *w = word(hWnd, nIndex), old = *w;
	*w = dwNewLong;
	return old;
}

int32_t SendMessage(void *hWnd, intptr_t msg, intptr_t wParam, intptr_t lParam)
{
	int32_t *w, old, mask;
	if (msg == LVM_GETEXTENDEDLISTVIEWSTYLE)
		return *word(hWnd, LVM_SETEXTENDEDLISTVIEWSTYLE);
	if (msg != LVM_SETEXTENDEDLISTVIEWSTYLE)
		return 0;
	w = word(hWnd, msg);
	old = *w;
	mask = wParam ? (int32_t)wParam : -1;
	*w = (old & ~mask) | ((int32_t)lParam & mask);
	return old;
}
