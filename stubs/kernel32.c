/* Stand-in for the Windows kernel32.dll: only GetPrivateProfileStringA, which SplashMOD.ReadINI calls.
   It reads the INI file for real; the file name may use backslashes. */
#include <ctype.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>

static char *trim(char *text)
{
    char *end;

    while (isspace((unsigned char)*text))
        text++;
    end = text + strlen(text);
    while (end > text && isspace((unsigned char)end[-1]))
        *--end = '\0';
    return text;
}

unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *fallback,
                                      char *returned, unsigned int size, const char *fileName)
{
    char path[4096], line[4096], *text, *equals;
    const char *value = fallback;
    int inSection = 0, found = 0;
    size_t length;
    FILE *file;

    for (length = 0; fileName[length] && length < sizeof path - 1; length++)
        path[length] = fileName[length] == '\\' ? '/' : fileName[length];
    path[length] = '\0';
    file = fopen(path, "r");
    while (file && !found && fgets(line, sizeof line, file)) {
        text = trim(line);
        if (*text == '[') {
            text[strcspn(text, "]")] = '\0';
            inSection = strcasecmp(trim(text + 1), section) == 0;
        } else if (inSection && (equals = strchr(text, '=')) != NULL) {
            *equals = '\0';
            if ((found = strcasecmp(trim(text), key) == 0))
                value = trim(equals + 1);
        }
    }
    if (file)
        fclose(file);
    length = strlen(value);
    if (length > size - 1)
        length = size - 1;
    memcpy(returned, value, length);
    returned[length] = '\0';
    return length;
}
