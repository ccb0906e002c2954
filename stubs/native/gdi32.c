/*
 * Stands in for the screen capture functions of the Windows gdi32 and user32 libraries
 * (BitBlt, GetDC, ReleaseDC, GetDeviceCaps), which Mono cannot load on Linux. Built as
 * libgdi32.so beside the program; the program's config maps gdi32 and user32 to it. Nothing is
 * copied: the capture bitmap stays as it was, so the print path runs with a blank image.
 */
#define LOGPIXELSX 88
#define LOGPIXELSY 90

/* A screen DC handle that is never zero, so callers take the call as successful. */
int GetDC(int hwnd)
{
	(void)hwnd;
	return 1;
}

int ReleaseDC(int hwnd, int hdc)
{
	(void)hwnd;
	(void)hdc;
	return 1;
}

int BitBlt(int hDestDC, int x, int y, int nWidth, int nHeight, int hSrcDC, int xSrc, int ySrc,
		int dwRop)
{
	(void)hDestDC; (void)x; (void)y; (void)nWidth; (void)nHeight;
	(void)hSrcDC; (void)xSrc; (void)ySrc; (void)dwRop;
	return 1;
}

/* A 96-dpi screen: LOGPIXELSX and LOGPIXELSY give 96, other indexes 0. */
int GetDeviceCaps(int hdc, int nIndex)
{
	(void)hdc;
	return nIndex == LOGPIXELSX || nIndex == LOGPIXELSY ? 96 : 0;
}
