/*
 * Stand-in for the badge reader and its native driver NexusBadge.dll: not the real driver.
 * It has only the calls Form1 makes. The card in front of the reader is a text file, named by
 * NEXUSBADGE_CARD (card.txt in the current folder when unset), whose lines 1 to 3 are tracks
 * 1 to 3; creating or saving that file is a swipe. Events reach the window as Mono's X11
 * Windows Forms takes a posted message. Build: gcc -shared -fPIC -o libNexusBadge.so
 * NexusBadge.c -lX11 -lpthread
 */
#include <X11/Xlib.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

#define MODELS "NB100,NB300"
#define PORTS "COM1,COM2,COM3"
#define READER_PORT "COM3"

/* tracks[t] for t = 0..7: 4 = 1+2, 5 = 2+3, 6 = 1+3, 7 = 1+2+3 */
static const int tracks[8][3] = {{0, 0, 0}, {1, 0, 0}, {0, 1, 0}, {0, 0, 1},
                                 {1, 1, 0}, {0, 1, 1}, {1, 0, 1}, {1, 1, 1}};

struct model {
    const char *name;
    int track_ok[8];
    int coerc_ok[2];
    int transport;
};
static const struct model models[] = {
    {"NB100", {0, 1, 1, 1, 1, 1, 1, 1}, {1, 0}, 0},
    {"NB300", {0, 1, 1, 1, 0, 0, 0, 0}, {1, 1}, 1},
};

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static struct {
    int handle, running, track, card_in, write_pending;
    const struct model *model;
    Display *dpy;
    Window win;
    long msg;
    pthread_t thread;
    char card[4096];
    struct stat seen;
    int seen_ok, settling;
    char pending[1024];
} r;
static int next_handle = 1;
static char last_error[256] = "";
static char last_data[1024] = "";

static int give(const char *text, char *buf, int *buflen)
{
    int need = (int)strlen(text) + 1;
    if (*buflen < need) {
        *buflen = need;
        return -3;
    }
    memcpy(buf, text, need);
    *buflen = need;
    return 0;
}

int NBModelsSupported(char *buf, int *buflen) { return give(MODELS, buf, buflen); }
int NBPortsAvailable(char *buf, int *buflen) { return give(PORTS, buf, buflen); }
int NBUSBCOMPort(char *buf, int *buflen) { return give(READER_PORT, buf, buflen); }
int NBInitialize(void) { return 0; }

static int active(int h) { return r.running && h == r.handle; }

/* Posts the event to the window as Mono's PostMessage does: a ClientMessage of _SWF_PostMessageAtom. */
static void post(int event, int detail)
{
    XEvent ev;
    memset(&ev, 0, sizeof ev);
    ev.xclient.type = ClientMessage;
    ev.xclient.window = r.win;
    ev.xclient.message_type = XInternAtom(r.dpy, "_SWF_PostMessageAtom", False);
    ev.xclient.format = 32;
    ev.xclient.data.l[0] = (long)r.win;
    ev.xclient.data.l[1] = r.msg;
    ev.xclient.data.l[2] = event;
    ev.xclient.data.l[3] = detail;
    XSendEvent(r.dpy, r.win, False, 0, &ev);
    XFlush(r.dpy);
}

/* Takes the card file's stamp again; returns whether it is as it was at the last look. */
static int same(void)
{
    struct stat st;
    int ok = stat(r.card, &st) == 0;
    int eq = ok == r.seen_ok && (!ok || (st.st_ino == r.seen.st_ino && st.st_size == r.seen.st_size &&
                                         st.st_mtim.tv_sec == r.seen.st_mtim.tv_sec &&
                                         st.st_mtim.tv_nsec == r.seen.st_mtim.tv_nsec));
    r.seen_ok = ok;
    if (ok)
        r.seen = st;
    return eq;
}

static void load(char t[3][256])
{
    FILE *f = fopen(r.card, "r");
    memset(t, 0, 3 * 256);
    for (int i = 0; f && i < 3 && fgets(t[i], 256, f); i++)
        t[i][strcspn(t[i], "\r\n")] = 0;
    if (f)
        fclose(f);
}

static void write_card(char t[3][256])
{
    char *p = r.pending;
    for (int i = 0; i < 3; i++) {
        if (!tracks[r.track][i])
            continue;
        size_t n = strcspn(p, "\r");
        if (i > 0 && n > strspn(p, "0123456789")) {
            snprintf(last_error, sizeof last_error, "Traccia %d: solo cifre ammesse", i + 1);
            post(6, 0);
            return;
        }
        snprintf(t[i], 256, "%.*s", (int)n, p);
        p += p[n] ? n + 1 : n;
    }
    FILE *f = fopen(r.card, "w");
    if (!f) {
        snprintf(last_error, sizeof last_error, "Scrittura tessera non riuscita");
        post(6, 0);
        return;
    }
    fprintf(f, "%s\n%s\n%s\n", t[0], t[1], t[2]);
    fclose(f);
    same();
    post(10, 0);
}

static void read_card(char t[3][256])
{
    int empty = 1, first = 1;
    last_data[0] = 0;
    for (int i = 0; i < 3; i++) {
        if (!tracks[r.track][i])
            continue;
        if (t[i][0])
            empty = 0;
        if (!first)
            strcat(last_data, "\r");
        first = 0;
        strncat(last_data, t[i], sizeof last_data - strlen(last_data) - 2);
    }
    post(empty ? 3 : 7, 0);
}

static void swipe(void)
{
    char t[3][256];
    load(t);
    if (r.model->transport) {
        r.card_in = 1;
        post(4, 2);
    }
    if (r.write_pending) {
        r.write_pending = 0;
        write_card(t);
    } else {
        read_card(t);
    }
}

static void *poll_card(void *arg)
{
    (void)arg;
    for (;;) {
        usleep(50000);
        pthread_mutex_lock(&lock);
        if (!r.running) {
            pthread_mutex_unlock(&lock);
            return NULL;
        }
        /* a created or saved card is swiped once it has stayed as it is for a poll */
        if (!same()) {
            r.settling = r.seen_ok;
        } else if (r.settling) {
            r.settling = 0;
            swipe();
        }
        pthread_mutex_unlock(&lock);
    }
}

int NBStop(int h)
{
    pthread_mutex_lock(&lock);
    if (!active(h)) {
        pthread_mutex_unlock(&lock);
        return -1;
    }
    r.running = 0;
    pthread_mutex_unlock(&lock);
    pthread_join(r.thread, NULL);
    XCloseDisplay(r.dpy);
    return 0;
}

void NBUninitialize(void) { NBStop(r.handle); }

int NBStart(const char *model, const char *com, int handle, int msg)
{
    const struct model *m = NULL;
    const char *card = getenv("NEXUSBADGE_CARD");
    for (size_t i = 0; i < sizeof models / sizeof *models; i++)
        if (strcmp(model, models[i].name) == 0)
            m = &models[i];
    if (!m) {
        strcpy(last_error, "Modello sconosciuto");
        return -3;
    }
    if (strcmp(com, READER_PORT) != 0) {
        strcpy(last_error, "Porta seriale non utilizzabile");
        return -2;
    }
    NBStop(r.handle);
    Display *dpy = XOpenDisplay(NULL);
    if (!dpy) {
        strcpy(last_error, "Display non disponibile");
        return -1;
    }
    pthread_mutex_lock(&lock);
    memset(&r, 0, sizeof r);
    r.handle = next_handle++;
    r.model = m;
    r.dpy = dpy;
    r.win = (Window)(unsigned int)handle;
    r.msg = msg;
    r.track = 2;
    snprintf(r.card, sizeof r.card, "%s", card && *card ? card : "card.txt");
    same();
    r.running = 1;
    pthread_create(&r.thread, NULL, poll_card, NULL);
    post(8, 0);
    pthread_mutex_unlock(&lock);
    return r.handle;
}

int NBIsTrackSupported(int h, int track)
{
    return active(h) && track >= 0 && track < 8 && r.model->track_ok[track];
}

int NBIsCoercitivitySupported(int h, int coerc)
{
    return active(h) && (coerc == 0 || coerc == 1) && r.model->coerc_ok[coerc];
}

int NBSetTrack(int h, int track)
{
    if (!NBIsTrackSupported(h, track))
        return -1;
    pthread_mutex_lock(&lock);
    r.track = track;
    pthread_mutex_unlock(&lock);
    return 0;
}

int NBSetCoercitivity(int h, int coerc)
{
    return NBIsCoercitivitySupported(h, coerc) ? 0 : -1;
}

int NBWriteCard(int h, const char *data)
{
    pthread_mutex_lock(&lock);
    int ok = active(h);
    if (ok) {
        snprintf(r.pending, sizeof r.pending, "%s", data);
        r.write_pending = 1;
    }
    pthread_mutex_unlock(&lock);
    return ok ? 0 : -1;
}

int NBStopWriteOperation(int h)
{
    pthread_mutex_lock(&lock);
    r.write_pending = 0;
    pthread_mutex_unlock(&lock);
    return active(h) ? 0 : -1;
}

int NBEjectFront(int h)
{
    pthread_mutex_lock(&lock);
    if (active(h) && r.card_in) {
        r.card_in = 0;
        post(4, 1);
    }
    pthread_mutex_unlock(&lock);
    return 0;
}

int NBGetLastError(int h, char *buf, int *buflen)
{
    (void)h;
    return give(last_error, buf, buflen);
}

int NBGetLastCardData(int h, char *buf, int *buflen)
{
    (void)h;
    return give(last_data, buf, buflen);
}
