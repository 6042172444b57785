/* Stand-in for irLoad.dll, the Windows library behind FenmeNix's File > Import CML
   (CommonCode.irLoadLibrary). It reads a .cml code database file and counts its
   <manufacturer> elements. Mono finds it as libirLoad.so beside FenmeNix.exe. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

/* VB: ByVal filename As String, ByRef data() As Byte, ByRef manufacturerCount As Integer,
   returning a Boolean (a 4-byte BOOL). data is set to NULL: the stand-in hands back no data. */
int irLoadLibrary(const char *filename, unsigned char **data, int *manufacturerCount)
{
    FILE *f = fopen(filename, "rb");
    char *text, *p;
    long size;
    int count = 0;

    if (f == NULL)
        return 0;
    fseek(f, 0, SEEK_END);
    size = ftell(f);
    fseek(f, 0, SEEK_SET);
    text = malloc(size + 1);
    size = fread(text, 1, size, f);
    fclose(f);
    text[size] = '\0';

    for (p = strstr(text, "<manufacturer"); p != NULL; p = strstr(p + 1, "<manufacturer"))
        count++;
    free(text);

    *data = NULL;
    *manufacturerCount = count;
    return 1;
}
