/*
 * Stand-in for Windows' gdi32, for running ArtLinesToolBars under Mono; it is not the real
 * renderer and paints nothing. It holds the five calls that decl declares, with their state:
 * pens from CreatePen until DeleteObject, and for each device context (the HDC value that
 * drawline passes) the selected object and the current position. When the environment
 * variable GDI32_TRACE names a file, each MoveToEx and LineTo appends one line to it, so the
 * stroke that drawline asks for can be read.
 */
#include <stdio.h>
#include <stdlib.h>

typedef struct { int used, style, width, color; } pen;
typedef struct { int hdc, selected, x, y; } dc;

/* Handle 1 is the default pen (solid, width 1, black) that a new device context starts with. */
static pen *pens;
static int npens;
static dc *dcs;
static int ndcs;

static void trace(const char *format, int a, int b, int c, int d, int e, int f)
{
	const char *path = getenv("GDI32_TRACE");
	FILE *out;
	if (!path || !*path || !(out = fopen(path, "a")))
		return;
	fprintf(out, format, a, b, c, d, e, f);
	fclose(out);
}

static pen *findpen(int handle)
{
	if (!pens) {
		pens = calloc(1, sizeof(pen));
		pens[0].used = 1;
		pens[0].width = 1;
		npens = 1;
	}
	return handle >= 1 && handle <= npens && pens[handle - 1].used ? &pens[handle - 1] : NULL;
}

static dc *finddc(int hdc)
{
	int i;
	for (i = 0; i < ndcs; i++)
		if (dcs[i].hdc == hdc)
			return &dcs[i];
	dcs = realloc(dcs, (ndcs + 1) * sizeof(dc));
	dcs[ndcs].hdc = hdc;
	dcs[ndcs].selected = 1;
	dcs[ndcs].x = dcs[ndcs].y = 0;
	return &dcs[ndcs++];
}

int CreatePen(int style, int width, int color)
{
	int i;
	findpen(1);
	for (i = 1; i < npens && pens[i].used; i++)
		;
	if (i == npens)
		pens = realloc(pens, ++npens * sizeof(pen));
	pens[i].used = 1;
	pens[i].style = style;
	pens[i].width = width;
	pens[i].color = color;
	return i + 1;
}

int SelectObject(int hdc, int object)
{
	dc *d = finddc(hdc);
	int previous = d->selected;
	if (!findpen(object))
		return 0;
	d->selected = object;
	return previous;
}

/* The default pen stays; a pen still selected into a device context is not deleted. */
int DeleteObject(int object)
{
	int i;
	if (object <= 1 || !findpen(object))
		return 0;
	for (i = 0; i < ndcs; i++)
		if (dcs[i].selected == object)
			return 0;
	pens[object - 1].used = 0;
	return 1;
}

/* decl passes the last argument as an Int32 and always 0, so no previous position is handed back. */
int MoveToEx(int hdc, int x, int y, int point)
{
	dc *d = finddc(hdc);
	d->x = x;
	d->y = y;
	trace("MoveToEx %d,%d\n", x, y, 0, 0, 0, 0);
	return 1;
}

int LineTo(int hdc, int x, int y)
{
	dc *d = finddc(hdc);
	pen *p = findpen(d->selected);
	trace("LineTo %d,%d %d,%d width %d color %06X\n", d->x, d->y, x, y, p->width, p->color);
	d->x = x;
	d->y = y;
	return 1;
}
