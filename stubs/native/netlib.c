/* Stand-in for NetLib, the Windows Mobile network library of the device: real TCP sockets and
 * OpenSSL sessions, this machine's network interfaces as the connection list, and the RAS and
 * radio state of the phone kept in memory. Signatures follow the DllImport lines of SchedLib. */
#include <errno.h>
#include <net/if.h>
#include <netdb.h>
#include <poll.h>
#include <stdio.h>
#include <string.h>
#include <sys/socket.h>
#include <unistd.h>
#include <openssl/err.h>
#include <openssl/ssl.h>

#define MAXFD 4096
#define BUFLEN 1023 /* the callers' StringBuilder buffers hold 1024 characters */

static SSL *ssl_of[MAXFD];
static SSL_CTX *ctx;
static int ras_up, dev_state[3];

static int tcp_open(const char *host, int port, char *err)
{
    struct addrinfo hints = {0}, *res, *ai;
    char service[16];
    int fd = -1, rc;
    hints.ai_socktype = SOCK_STREAM;
    snprintf(service, sizeof service, "%d", port);
    if ((rc = getaddrinfo(host, service, &hints, &res)) != 0) {
        snprintf(err, BUFLEN, "%s", gai_strerror(rc));
        return -1;
    }
    for (ai = res; ai; ai = ai->ai_next) {
        fd = socket(ai->ai_family, ai->ai_socktype, ai->ai_protocol);
        if (fd >= 0 && connect(fd, ai->ai_addr, ai->ai_addrlen) == 0)
            break;
        if (fd >= 0)
            close(fd);
        fd = -1;
    }
    freeaddrinfo(res);
    if (fd < 0)
        snprintf(err, BUFLEN, "%s", strerror(errno));
    else if (fd >= MAXFD) {
        close(fd);
        snprintf(err, BUFLEN, "too many sockets");
        fd = -1;
    }
    return fd;
}

int PLAINsocket(const char *host, int port, char *err)
{
    return tcp_open(host, port, err);
}

int sslsocket(const char *host, int port, char *err)
{
    int fd = tcp_open(host, port, err);
    SSL *ssl;
    if (fd < 0)
        return -1;
    if (!ctx)
        ctx = SSL_CTX_new(TLS_client_method());
    ssl = SSL_new(ctx);
    SSL_set_fd(ssl, fd);
    SSL_set_tlsext_host_name(ssl, host);
    if (SSL_connect(ssl) != 1) {
        snprintf(err, BUFLEN, "%s", ERR_error_string(ERR_get_error(), NULL));
        SSL_free(ssl);
        close(fd);
        return -2;
    }
    ssl_of[fd] = ssl;
    return fd;
}

static int sock_close(int fd, int *err)
{
    if (fd < 0 || fd >= MAXFD) {
        *err = EBADF;
        return -1;
    }
    if (ssl_of[fd]) {
        SSL_shutdown(ssl_of[fd]);
        SSL_free(ssl_of[fd]);
        ssl_of[fd] = NULL;
    }
    if (close(fd) != 0) {
        *err = errno;
        return -1;
    }
    return 0;
}

int PLAINsocketclose(int fd, int *err) { return sock_close(fd, err); }
int sslsocketclose(int fd, int *err) { return sock_close(fd, err); }

static int sock_send(int fd, const char *buf, int *err)
{
    int len = (int)strlen(buf), done = 0, n;
    if (fd < 0 || fd >= MAXFD) {
        *err = EBADF;
        return -1;
    }
    while (done < len) {
        n = ssl_of[fd] ? SSL_write(ssl_of[fd], buf + done, len - done)
                       : (int)send(fd, buf + done, len - done, MSG_NOSIGNAL);
        if (n <= 0) {
            *err = errno;
            return -1;
        }
        done += n;
    }
    return done;
}

int PLAINsend(int fd, const char *buf, int *err) { return sock_send(fd, buf, err); }
int sslsend(int fd, const char *buf, int *err) { return sock_send(fd, buf, err); }

/* Waits up to timeout seconds. Returns the bytes read (also in *got), 0 when nothing came,
 * -1 when the socket failed or the server closed it. */
static int sock_recv(int fd, char *buf, int timeout, int *err, int *got)
{
    struct pollfd p;
    int n;
    *got = 0;
    buf[0] = 0;
    if (fd < 0 || fd >= MAXFD) {
        *err = EBADF;
        return -1;
    }
    p.fd = fd;
    p.events = POLLIN;
    if (!(ssl_of[fd] && SSL_pending(ssl_of[fd]) > 0)) {
        n = poll(&p, 1, timeout * 1000);
        if (n == 0)
            return 0;
        if (n < 0) {
            *err = errno;
            return errno == EINTR ? 0 : -1;
        }
    }
    n = ssl_of[fd] ? SSL_read(ssl_of[fd], buf, BUFLEN) : (int)recv(fd, buf, BUFLEN, 0);
    if (n <= 0) {
        *err = n == 0 ? ECONNRESET : errno;
        return -1;
    }
    buf[n] = 0;
    *got = n;
    return n;
}

int PLAINrecv(int fd, char *buf, int timeout, int *err, int *got) { return sock_recv(fd, buf, timeout, err, got); }
int sslrecv(int fd, char *buf, int timeout, int *err, int *got) { return sock_recv(fd, buf, timeout, err, got); }

int ensureconnmgrready(char *err)
{
    err[0] = 0;
    return 0;
}

/* The connections are this machine's network interfaces; -1 past the last one. */
int enumerateconnections(int index, char *dest)
{
    struct if_nameindex *list = if_nameindex(), *i;
    int k = 0, rc = -1;
    if (!list)
        return -1;
    for (i = list; i->if_index != 0; i++, k++)
        if (k == index) {
            snprintf(dest, BUFLEN, "%s", i->if_name);
            rc = 0;
            break;
        }
    if_freenameindex(list);
    return rc;
}

int StatusRASConnections(void) { return ras_up; }

int StartRASInternet(void)
{
    ras_up = 1;
    return 1;
}

int StopRASConnections(void)
{
    ras_up = 0;
    return 1;
}

int GetWDevState(int *wifi, int *phone, int *bt)
{
    *wifi = dev_state[0];
    *phone = dev_state[1];
    *bt = dev_state[2];
    return 1;
}

int SetWDevState(int device, int on)
{
    if (device < 0 || device > 2)
        return 0;
    dev_state[device] = on;
    return 1;
}
