/* Stand-in for cemapi, the Windows Mobile messaging library: a mail sync is only traced. */
#include <stdio.h>

int MailSyncMessages(const char *account, int flags)
{
    fprintf(stderr, "cemapi stand-in: sync %s\n", account);
    return 0;
}
