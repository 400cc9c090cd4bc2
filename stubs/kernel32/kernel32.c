/* Stand-in for the one kernel32 call TorleRo makes, SetEnvironmentVariable, for Mono on Linux,
   which binds "kernel32" to libkernel32.so beside the assembly and passes UTF-8 text.
   Sets (or, for a null value, removes) the variable in this process; non-zero on success. */
#include <stdlib.h>

int SetEnvironmentVariable(const char *name, const char *value)
{
    if (value == NULL)
        return unsetenv(name) == 0;
    return setenv(name, value, 1) == 0;
}
