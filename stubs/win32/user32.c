/* Stand-in for user32.dll: the entry points the parts declare, nothing more. */
#include <ctype.h>

/* RegisterWindowMessageA (001): the same number for the same name (case-insensitive, as on Windows),
   in the registered-message range 0xC000-0xFFFF; computed from the name, so every process that loads
   this library (the program and the printer driver stand-in of stubs/printer) gets the same number. */
unsigned int RegisterWindowMessageA(const char *name)
{
	unsigned int h = 2166136261u;
	if (!name || !*name)
		return 0;
	for (; *name; name++)
		h = (h ^ (unsigned char)tolower((unsigned char)*name)) * 16777619u;
	return 0xC000 | (h & 0x3FFF);
}
