/* Stand-in for the target program that the updater starts (another program): it records each
   start and its argument as a line in started.log in its working directory, then stays running
   for 30 seconds, as a program in use would. */
#include <stdio.h>
#include <unistd.h>

int main(int argc, char **argv)
{
    FILE *f = fopen("started.log", "a");
    if (f) {
        fprintf(f, "%s\n", argc > 1 ? argv[1] : "");
        fclose(f);
    }
    sleep(30);
    return 0;
}
