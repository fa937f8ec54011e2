/* Stand-in for BassVideo.dll, the video add-on that plays, captures and encodes video through
 * DirectShow, a renderer and capture devices that this machine does not have. It is plain: it
 * decodes and draws nothing. It keeps a table of streams and what callers set on each; a
 * stream's length, frame time, size and media type come from its source's AVI main header where
 * the source has one. Devices, encoders, filters, DVD titles, languages, subtitles and Windows
 * Media codecs come from small tables of its own. Strings come in as UTF-8, as Mono marshals
 * CharSet.Auto here; the names that the wrapper reads with PtrToStringUni go out as UTF-16. */
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <sys/stat.h>
#include <uchar.h>

typedef int BOOL;
typedef struct { int x, y, w, h; } RECT;
typedef struct { uint32_t a; uint16_t b, c; uint8_t d[8]; } GUID;
typedef void (*VIDEOPROC)(int handle, int action, int param1, int param2, void *user);
typedef void (*DRAWPROC)(int handle, void *dc, void *user);
typedef BOOL (*ENCODERPROC)(const void *filter, const char *name, const GUID *guid, void *user);
typedef BOOL (*FILTERPROC)(int handle, const char *name, const void *filter, void *user);
typedef struct {
    void (*close)(void *user);
    int64_t (*length)(void *user);
    int (*read)(void *buffer, int length, void *user);
    BOOL (*seek)(int64_t offset, void *user);
} FILEPROCS;

enum { ERROR_UNKNOWN = -1, ERROR_SUCCESS, ERROR_INVALID_HANDLE, ERROR_INVALID_COLOR_MODE, ERROR_NULL_CALLBACK, ERROR_NO_PROPERTY_PAGE, ERROR_NULL_FILTER };
enum { MEDIA, DVD, CAPTURE };
enum { OPEN_DONE = 1, EC_STEP_COMPLETE = 0x24, MEDIA_AVI = 2, VIDEOTYPE_RGB32 = 7, CHAPTER_SECONDS = 300 };

typedef struct { void *window, *closed; RECT rect; float color[5]; int ratio; double custom; } Video;

typedef struct {
    int handle, kind, state, width, height, media, event, volume, tempo_on, tempo, pitch_on, pitch, mixer;
    char source[1024];
    double length, frame, pos, end, rate;
    void *user;
    FILEPROCS procs;
    DRAWPROC draw;
    void *draw_user, *notify_window;
    int notify_msg, notify_data, videos, texts[32], wm[4];
    Video video[4];
    int title, chapter, last_chapter, angle, lang, subtitle, subtitle_on, captions, level, menu;
    const void *devices[2];
} Stream;

typedef struct { int type; const char *name; GUID guid; } Encoder;
static const Encoder encoders[] = {
    {0, "Stand-in MJPEG Compressor", {0x5a4d4a50, 1, 0, {1}}},
    {1, "Stand-in PCM Encoder", {0x5043414d, 2, 0, {2}}},
    {2, "Stand-in WM ASF Writer", {0x41534657, 3, 0, {3}}},
    {3, "Stand-in Camera", {0x43414d30, 4, 0, {4}}},
    {4, "Stand-in Microphone", {0x4d494330, 5, 0, {5}}},
    {4, "Stand-in Line In", {0x4c494e30, 6, 0, {6}}},
};
typedef struct { const char *name; int page; } Filter;
static const Filter filters[] = {{"File Source", 0}, {"Video Decoder", 1}, {"Video Renderer", 1}, {"Audio Renderer", 0}};
typedef struct { int type; const char16_t *name; int formats[2][3]; } Codec;
static const Codec codecs[] = {
    {0, u"Stand-in WM Video", {{0}}},
    {1, u"Stand-in WM Audio", {{128000, 44100, 2}, {64000, 44100, 2}}},
    {1, u"Stand-in WM Voice", {{16000, 16000, 1}, {8000, 8000, 1}}},
};
static const int chapters[] = {4, 2, 1};
static const char16_t *languages[] = {u"English", u"Deutsch", u"Français"};
static const char16_t *subtitles[] = {u"English", u"Español"};
static const float colors[5][3] = {{0}, {-100, 100, 0}, {0, 10, 1}, {-180, 180, 0}, {0, 10, 1}};

#define COUNT(a) (int)(sizeof a / sizeof a[0])
#define STREAM(handle, fail) Stream *s = get(handle); if (!s) return fail
#define DVD_STREAM(handle, fail) STREAM(handle, fail); if (s->kind != DVD) { last_error = ERROR_INVALID_HANDLE; return fail; }
#define VIDEO(handle, num, fail) STREAM(handle, fail); Video *v = num >= 0 && num < s->videos ? &s->video[num] : NULL; if (!v) return fail

static Stream streams[64];
static int last_error, last_handle, config[2];

static int fail_with(int error)
{
    last_error = error;
    return 0;
}

static Stream *get(int handle)
{
    for (int i = 0; i < COUNT(streams); i++)
        if (handle && streams[i].handle == handle) {
            last_error = ERROR_SUCCESS;
            return &streams[i];
        }
    last_error = ERROR_INVALID_HANDLE;
    return NULL;
}

/* Takes the frame time, length, size and media type from an AVI main header at the source's start. */
static void parse(Stream *s, const unsigned char *head, int n)
{
    if (n >= 72 && !memcmp(head, "RIFF", 4) && !memcmp(head + 8, "AVI ", 4) && !memcmp(head + 24, "avih", 4)) {
        uint32_t avih[10]; /* microseconds per frame, ..., total frames at 4, ..., width, height */
        memcpy(avih, head + 32, sizeof avih);
        s->media = MEDIA_AVI;
        s->frame = avih[0] / 1e6;
        s->length = avih[4] * s->frame;
        s->width = avih[8];
        s->height = avih[9];
    }
}

static Stream *create(int kind, const char *source, const unsigned char *head, int n, int media, VIDEOPROC proc, void *user)
{
    for (int i = 0; i < COUNT(streams); i++)
        if (!streams[i].handle) {
            Stream *s = &streams[i];
            *s = (Stream){.handle = ++last_handle, .kind = kind, .media = media, .frame = 0.04, .volume = 100, .rate = 1,
                          .user = user, .title = 1, .chapter = 1, .angle = 1, .last_chapter = chapters[0]};
            snprintf(s->source, sizeof s->source, "%s", source);
            parse(s, head, n);
            if (kind == DVD)
                s->length = chapters[0] * CHAPTER_SECONDS;
            last_error = ERROR_SUCCESS;
            if (proc)
                proc(s->handle, OPEN_DONE, 0, 0, user);
            return s;
        }
    fail_with(ERROR_UNKNOWN);
    return NULL;
}

static int handle_of(Stream *s)
{
    return s ? s->handle : 0;
}

/* Reads the first bytes of a file into head; -1 when it cannot be read. */
static int read_head(const char *file, unsigned char *head)
{
    FILE *f = file ? fopen(file, "rb") : NULL;
    if (!f)
        return -1;
    int n = (int)fread(head, 1, 72, f);
    fclose(f);
    return n;
}

/* Reads a file's first bytes into s as parse does; FALSE when the file cannot be read. */
static BOOL probe(const char *file, Stream *s)
{
    unsigned char head[72];
    int n = read_head(file, head);
    if (n >= 0)
        parse(s, head, n);
    return n >= 0;
}

BOOL BassVideo_Init(void) { return 1; }
int BassVideo_GetVersion(void) { return 0x02040105; }
int BassVideo_ErrorGetCode(void) { return last_error; }
int BassVideo_GetConfig(int option) { return option == 0x100 || option == 0x101 ? config[option - 0x100] : -1; }
void BassVideo_SetConfig(int option, int value) { if (option == 0x100 || option == 0x101) config[option - 0x100] = value; }

void BassVideo_StreamFree(int handle)
{
    STREAM(handle, );
    if (s->procs.close)
        s->procs.close(s->user);
    memset(s, 0, sizeof *s);
}

void BassVideo_Free(void)
{
    for (int i = 0; i < COUNT(streams); i++)
        if (streams[i].handle)
            BassVideo_StreamFree(streams[i].handle);
}

int BassVideo_StreamCreateFile(const char *file, int flags, int bassFlags, VIDEOPROC proc, void *user)
{
    unsigned char head[72];
    int n = read_head(file, head);
    return n < 0 ? fail_with(ERROR_UNKNOWN) : handle_of(create(MEDIA, file, head, n, 0, proc, user));
}

int BassVideo_StreamCreateURL(const char *url, int flags, int bassFlags, VIDEOPROC proc, void *user)
{
    return url && *url ? handle_of(create(MEDIA, url, NULL, 0, 0, proc, user)) : fail_with(ERROR_UNKNOWN);
}

int BassVideo_StreamCreateFileMem(const unsigned char *memory, int64_t length, int media, int flags, int bassFlags, VIDEOPROC proc, void *user)
{
    return memory && length > 0 ? handle_of(create(MEDIA, "memory", memory, length < 72 ? (int)length : 72, media, proc, user)) : fail_with(ERROR_UNKNOWN);
}

int BassVideo_StreamCreateFileUser(const FILEPROCS *procs, int media, int flags, int bassFlags, VIDEOPROC proc, void *user)
{
    unsigned char head[72];
    if (!procs || !procs->length || !procs->read)
        return fail_with(ERROR_NULL_CALLBACK);
    int64_t length = procs->length(user);
    int n = procs->read(head, length < 72 ? (int)length : 72, user);
    Stream *s = create(MEDIA, "user", head, n, media, proc, user);
    if (s)
        s->procs = *procs;
    return handle_of(s);
}

int BassVideo_DVD_StreamCreate(const char *file, int flags, int bassFlags, VIDEOPROC proc, void *user)
{
    struct stat st;
    return file && !stat(file, &st) ? handle_of(create(DVD, file, NULL, 0, 0, proc, user)) : fail_with(ERROR_UNKNOWN);
}

/* Adds a further file to the stream, whose length grows by that file's. */
int BassVideo_AddFile(int handle, const char *file, int flags, int bassFlags, VIDEOPROC proc, void *user)
{
    STREAM(handle, 0);
    Stream added = {0};
    if (!probe(file, &added))
        return fail_with(ERROR_UNKNOWN);
    s->length += added.length;
    if (proc)
        proc(handle, OPEN_DONE, 0, 0, user);
    return handle;
}

BOOL BassVideo_Play(int handle) { STREAM(handle, 0); s->state = 1; s->menu = 0; return 1; }
BOOL BassVideo_Pause(int handle) { STREAM(handle, 0); s->state = 2; return 1; }
BOOL BassVideo_Stop(int handle) { STREAM(handle, 0); s->state = 0; return 1; }

BOOL BassVideo_FrameStep(int handle)
{
    STREAM(handle, 0);
    s->pos = s->pos + s->frame > s->length ? s->length : s->pos + s->frame;
    s->event = EC_STEP_COMPLETE;
    return 1;
}

BOOL BassVideo_SetPosition(int handle, double pos) { STREAM(handle, 0); s->pos = pos; return 1; }
double BassVideo_GetPosition(int handle) { STREAM(handle, 0); return s->pos; }
BOOL BassVideo_SetEndPosition(int handle, double pos) { STREAM(handle, 0); s->end = pos; return 1; }
double BassVideo_GetLength(int handle) { STREAM(handle, 0); return s->length; }
int BassVideo_GetCurrentBuffering(int handle) { STREAM(handle, 0); return 100; }
BOOL BassVideo_SetVolume(int handle, int vol) { STREAM(handle, 0); s->volume = vol; return 1; }
BOOL BassVideo_SetTempoEnable(int handle, BOOL enable) { STREAM(handle, 0); s->tempo_on = enable; return 1; }
BOOL BassVideo_GetTempoEnable(int handle) { STREAM(handle, 0); return s->tempo_on; }
BOOL BassVideo_SetTempoValue(int handle, int tempo) { STREAM(handle, 0); s->tempo = tempo; return 1; }
int BassVideo_GetTempoValue(int handle) { STREAM(handle, 0); return s->tempo; }
BOOL BassVideo_SetPitchEnable(int handle, BOOL enable) { STREAM(handle, 0); s->pitch_on = enable; return 1; }
BOOL BassVideo_GetPitchEnable(int handle) { STREAM(handle, 0); return s->pitch_on; }
BOOL BassVideo_SetPitchValue(int handle, int pitch) { STREAM(handle, 0); s->pitch = pitch; return 1; }
int BassVideo_GetPitchValue(int handle) { STREAM(handle, 0); return s->pitch; }
int BassVideo_SetChannel(int handle, int mixer) { STREAM(handle, 0); s->mixer = mixer; return 1; }

BOOL BassVideo_SetEventNotify(int handle, void *window, int msg, int data)
{
    STREAM(handle, 0);
    s->notify_window = window;
    s->notify_msg = msg;
    s->notify_data = data;
    return 1;
}

/* Gives the pending event, if any, and clears it; it does not wait. */
BOOL BassVideo_GetEvent(int handle, int *code, int *param1, int *param2, int timeout)
{
    STREAM(handle, 0);
    if (!s->event)
        return 0;
    *code = s->event;
    *param1 = *param2 = s->event = 0;
    return 1;
}

BOOL BassVideo_AddVideo(int handle, void *window, const RECT *rect, int flags)
{
    STREAM(handle, 0);
    if (s->videos == COUNT(s->video))
        return fail_with(ERROR_UNKNOWN);
    Video *v = &s->video[s->videos++];
    *v = (Video){.window = window, .rect = *rect};
    for (int i = 1; i < 5; i++)
        v->color[i] = colors[i][2];
    return 1;
}

BOOL BassVideo_AddVideo2(int handle, void *window, int left, int top, int right, int bottom, int flags)
{
    RECT rect = {left, top, right - left, bottom - top};
    return BassVideo_AddVideo(handle, window, &rect, flags);
}

void BassVideo_SetVideoWindow(int handle, void *window, const RECT *rect, int num) { VIDEO(handle, num, ); v->window = window; v->rect = *rect; }
void BassVideo_WindowResize(int handle, const RECT *rect, int num) { VIDEO(handle, num, ); v->rect = *rect; }

/* lParam holds the new position as a WM_MOVE message gives it: x in the low word, y in the high. */
void BassVideo_WindowMove(int handle, int msg, int wParam, int lParam, int num)
{
    VIDEO(handle, num, );
    v->rect.x = (short)(lParam & 0xffff);
    v->rect.y = (short)(lParam >> 16);
}

void BassVideo_Repaint(int handle, void *window, void *dc, int num) { STREAM(handle, ); if (s->draw) s->draw(handle, dc, s->draw_user); }
void BassVideo_CloseWindow(int handle, int num) { VIDEO(handle, num, ); v->closed = v->window; v->window = NULL; }
void *BassVideo_GetVideoWindow(int handle, int num) { VIDEO(handle, num, NULL); return v->window; }

BOOL BassVideo_ReAddVideo2(int handle, int index)
{
    VIDEO(handle, index, 0);
    if (!v->closed)
        return 0;
    v->window = v->closed;
    v->closed = NULL;
    return 1;
}

BOOL BassVideo_ReAddVideo(int handle)
{
    int added = 0;
    for (int i = 0; i < 4; i++)
        added |= BassVideo_ReAddVideo2(handle, i);
    return added;
}

int BassVideo_SetRatio(int handle, int ratio, double custom, int num) { VIDEO(handle, num, 0); v->ratio = ratio; v->custom = custom; return 1; }

BOOL BassVideo_GetColorRange(int handle, int setting, int num, int flags, float *max, float *min, float *def)
{
    STREAM(handle, 0);
    if (setting < 1 || setting > 4)
        return fail_with(ERROR_INVALID_COLOR_MODE);
    *min = colors[setting][0];
    *max = colors[setting][1];
    *def = colors[setting][2];
    return 1;
}

BOOL BassVideo_SetColor(int handle, int setting, float value, int num, int flags)
{
    VIDEO(handle, num, 0);
    if (setting < 1 || setting > 4)
        return fail_with(ERROR_INVALID_COLOR_MODE);
    if (value < colors[setting][0] || value > colors[setting][1])
        return fail_with(ERROR_UNKNOWN);
    v->color[setting] = value;
    return 1;
}

BOOL BassVideo_Set_Draw_CallBack(int handle, DRAWPROC proc, void *user)
{
    STREAM(handle, 0);
    if (!proc)
        return fail_with(ERROR_NULL_CALLBACK);
    s->draw = proc;
    s->draw_user = user;
    return 1;
}

static int add_text(int handle)
{
    STREAM(handle, 0);
    for (int i = 0; i < COUNT(s->texts); i++)
        if (!s->texts[i]) {
            s->texts[i] = 1;
            return i + 1;
        }
    return fail_with(ERROR_UNKNOWN);
}

int BassVideo_AddText(int handle, const char *text, int x, int y, const char *font, int height, int width, int color, int style) { return add_text(handle); }
int BassVideo_AddText2(int handle, const char *text, int x, int y, void *font, int color) { return add_text(handle); }

BOOL BassVideo_RemoveText(int handle, int text)
{
    STREAM(handle, 0);
    if (text < 1 || text > COUNT(s->texts) || !s->texts[text - 1])
        return fail_with(ERROR_UNKNOWN);
    s->texts[text - 1] = 0;
    return 1;
}

BOOL BassVideo_GetInfo(int handle, int *info) { STREAM(handle, 0); info[0] = s->width; info[1] = s->height; info[2] = s->media; return 1; }
BOOL BassVideo_GetFrameInfo(int handle, int *info) { STREAM(handle, 0); info[0] = s->width; info[1] = s->height; info[2] = s->width ? VIDEOTYPE_RGB32 : 0; return 1; }
void BassVideo_GetVideoInfo(int handle, int *height, int *width) { STREAM(handle, ); *height = s->height; *width = s->width; }
void *BassVideo_GetGraph(int handle) { return get(handle); }

BOOL BassVideo_SaveGraphFile(int handle, const char *file, int flags)
{
    STREAM(handle, 0);
    FILE *f = fopen(file, "w");
    if (!f)
        return fail_with(ERROR_UNKNOWN);
    fprintf(f, "source=%s\n", s->source);
    for (int i = 0; i < COUNT(filters); i++)
        fprintf(f, "filter=%s\n", filters[i].name);
    fclose(f);
    return 1;
}

/* Writes a blank 24-bit bitmap of the source's frame size (1 by 1 where it has none). */
BOOL BassVideo_CaptureBitmap(const char *source, double time, const char *output, int flags)
{
    Stream s = {0};
    FILE *f = probe(source, &s) ? fopen(output, "wb") : NULL;
    if (!f)
        return fail_with(ERROR_UNKNOWN);
    int32_t width = s.width ? s.width : 1, height = s.height ? s.height : 1, row = (width * 3 + 3) & ~3;
    uint32_t size = 54 + row * height;
    unsigned char header[54] = {'B', 'M'};
    memcpy(header + 2, &size, 4);
    header[10] = 54;
    header[14] = 40;
    memcpy(header + 18, &width, 4);
    memcpy(header + 22, &height, 4);
    header[26] = 1;
    header[28] = 24;
    fwrite(header, 1, 54, f);
    for (uint32_t i = 54; i < size; i++)
        fputc(0, f);
    fclose(f);
    return 1;
}

BOOL BassVideo_EnumFilter(int handle, FILTERPROC proc, void *user)
{
    STREAM(handle, 0);
    if (!proc)
        return fail_with(ERROR_NULL_CALLBACK);
    for (int i = 0; i < COUNT(filters) && proc(handle, filters[i].name, &filters[i], user); i++)
        ;
    return 1;
}

BOOL BassVideo_HasFilterPropertyPage(int handle, const Filter *filter, int flags)
{
    STREAM(handle, 0);
    if (!filter)
        return fail_with(ERROR_NULL_FILTER);
    return filter->page ? 1 : fail_with(ERROR_NO_PROPERTY_PAGE);
}

BOOL BassVideo_ShowFilterPropertyPage(int handle, const Filter *filter, void *parent, int flags) { return BassVideo_HasFilterPropertyPage(handle, filter, flags); }

int BassVideo_DVD_GetTitleCount(int handle) { DVD_STREAM(handle, 0); return COUNT(chapters); }
int BassVideo_DVD_GetChapterCount(int handle, int title) { DVD_STREAM(handle, 0); return title >= 1 && title <= COUNT(chapters) ? chapters[title - 1] : fail_with(ERROR_UNKNOWN); }

/* Plays numChapters chapters of a title from the given one, then stops at the last of them. */
BOOL BassVideo_DVD_PlayChapterAndStop(int handle, int title, int chapter, int numChapters)
{
    DVD_STREAM(handle, 0);
    if (title < 1 || title > COUNT(chapters) || chapter < 1 || numChapters < 1 || chapter + numChapters - 1 > chapters[title - 1])
        return fail_with(ERROR_UNKNOWN);
    s->title = title;
    s->chapter = chapter;
    s->last_chapter = chapter + numChapters - 1;
    s->length = chapters[title - 1] * CHAPTER_SECONDS;
    s->pos = (chapter - 1) * CHAPTER_SECONDS;
    return BassVideo_Play(handle);
}

BOOL BassVideo_DVD_Play(int handle, int title, int chapter, double time)
{
    if (!BassVideo_DVD_PlayChapterAndStop(handle, title, chapter, 1))
        return 0;
    Stream *s = get(handle);
    s->last_chapter = chapters[title - 1];
    s->pos += time;
    return 1;
}

BOOL BassVideo_DVD_PlayNextChapter(int handle)
{
    DVD_STREAM(handle, 0);
    if (s->chapter >= s->last_chapter)
        return fail_with(ERROR_UNKNOWN);
    s->pos = s->chapter++ * CHAPTER_SECONDS;
    return 1;
}

BOOL BassVideo_DVD_RePlayChapter(int handle) { DVD_STREAM(handle, 0); s->pos = (s->chapter - 1) * CHAPTER_SECONDS; return 1; }
BOOL BassVideo_DVD_ShowMenu(int handle) { DVD_STREAM(handle, 0); s->menu = 1; return 1; }
BOOL BassVideo_DVD_ShowTitle(int handle) { DVD_STREAM(handle, 0); s->menu = 2; return 1; }
/* A click on a shown menu chooses and plays; a move only highlights. */
BOOL BassVideo_DVD_MouseClick(int handle, void *lParam) { DVD_STREAM(handle, 0); return s->menu ? BassVideo_Play(handle) : fail_with(ERROR_UNKNOWN); }
BOOL BassVideo_DVD_MouseMove(int handle, void *lParam) { DVD_STREAM(handle, 0); return s->menu ? 1 : fail_with(ERROR_UNKNOWN); }
BOOL BassVideo_DVD_GetAngleCount(int handle, int *max, int *current) { DVD_STREAM(handle, 0); *max = 2; *current = s->angle; return 1; }
BOOL BassVideo_DVD_SetCurrentAngle(int handle, int angle) { DVD_STREAM(handle, 0); return angle >= 1 && angle <= 2 ? (s->angle = angle, 1) : fail_with(ERROR_UNKNOWN); }
BOOL BassVideo_DVD_GetAudioLanguageCount(int handle, int *count, int *current) { DVD_STREAM(handle, 0); *count = COUNT(languages); *current = s->lang; return 1; }
BOOL BassVideo_DVD_SetAudioLanguage(int handle, int index) { DVD_STREAM(handle, 0); return index >= 0 && index < COUNT(languages) ? (s->lang = index, 1) : fail_with(ERROR_UNKNOWN); }
const char16_t *BassVideo_DVD_GetAudioLanguage(int handle, int index) { DVD_STREAM(handle, NULL); return index >= 0 && index < COUNT(languages) ? languages[index] : NULL; }

BOOL BassVideo_DVD_GetSubtileCount(int handle, int *max, int *current, BOOL *shown)
{
    DVD_STREAM(handle, 0);
    *max = COUNT(subtitles);
    *current = s->subtitle;
    *shown = s->subtitle_on;
    return 1;
}

BOOL BassVideo_DVD_SetSubtile(int handle, int index) { DVD_STREAM(handle, 0); return index >= 0 && index < COUNT(subtitles) ? (s->subtitle = index, 1) : fail_with(ERROR_UNKNOWN); }
const char16_t *BassVideo_DVD_GetSubtileName(int handle, int index) { DVD_STREAM(handle, NULL); return index >= 0 && index < COUNT(subtitles) ? subtitles[index] : NULL; }
BOOL BassVideo_DVD_EnableSubtitle(int handle, BOOL enable) { DVD_STREAM(handle, 0); s->subtitle_on = enable; return 1; }
BOOL BassVideo_DVD_EnableCaptions(int handle, BOOL enable) { DVD_STREAM(handle, 0); s->captions = enable; return 1; }
BOOL BassVideo_DVD_SelectParentalLevel(int handle, int level) { DVD_STREAM(handle, 0); s->level = level; return 1; }
BOOL BassVideo_DVD_SetPlayRate(int handle, double rate) { DVD_STREAM(handle, 0); return rate ? (s->rate = rate, 1) : fail_with(ERROR_UNKNOWN); }

/* Appends a line "name<TAB>title<TAB>chapter<TAB>position" to the bookmark file. */
BOOL BassVideo_DVD_SaveBookMarks(int handle, const char *file, const char *name)
{
    DVD_STREAM(handle, 0);
    FILE *f = fopen(file, "a");
    if (!f)
        return fail_with(ERROR_UNKNOWN);
    fprintf(f, "%s\t%d\t%d\t%.3f\n", name, s->title, s->chapter, s->pos);
    fclose(f);
    return 1;
}

/* Goes back to the last bookmark of that name in the file. */
BOOL BassVideo_DVD_RestoreBookMarks(int handle, const char *file, const char *name)
{
    DVD_STREAM(handle, 0);
    FILE *f = fopen(file, "r");
    char line[1200], found[256];
    int title, chapter, restored = 0;
    double pos;
    while (f && fgets(line, sizeof line, f))
        if (sscanf(line, "%255[^\t]\t%d\t%d\t%lf", found, &title, &chapter, &pos) == 4 && !strcmp(found, name)) {
            s->title = title;
            s->chapter = chapter;
            s->pos = pos;
            restored = 1;
        }
    if (f)
        fclose(f);
    return restored ? 1 : fail_with(ERROR_UNKNOWN);
}

/* Calls proc for each entry of the given type until it returns FALSE. */
BOOL BassVideo_EnumEncoder(int type, ENCODERPROC proc, void *user)
{
    if (!proc)
        return fail_with(ERROR_NULL_CALLBACK);
    for (int i = 0; i < COUNT(encoders); i++)
        if (encoders[i].type == type && !proc(&encoders[i], encoders[i].name, &encoders[i].guid, user))
            break;
    last_error = ERROR_SUCCESS;
    return 1;
}

BOOL BassVideo_Capture_EnumDevice(int type, ENCODERPROC proc, void *user) { return BassVideo_EnumEncoder(type, proc, user); }

const Encoder *BassVideo_CreateEncoder(GUID guid)
{
    for (int i = 0; i < COUNT(encoders); i++)
        if (!memcmp(&encoders[i].guid, &guid, sizeof guid))
            return &encoders[i];
    fail_with(ERROR_NULL_FILTER);
    return NULL;
}

/* Finds a device of the type by its name, or by the pointer that the enumeration gave. */
static const Encoder *find(int type, const void *device, BOOL isName)
{
    for (int i = 0; device && i < COUNT(encoders); i++)
        if (encoders[i].type == type && (isName ? !strcmp(device, encoders[i].name) : device == &encoders[i]))
            return &encoders[i];
    return NULL;
}

int BassVideo_Capture_StreamCreate(const void *video, const void *audio, BOOL isFilterName)
{
    const Encoder *v = find(3, video, isFilterName), *a = find(4, audio, isFilterName);
    if ((!v && !a) || (video && !v) || (audio && !a))
        return fail_with(ERROR_NULL_FILTER);
    Stream *s = create(CAPTURE, (v ? v : a)->name, NULL, 0, 0, NULL, NULL);
    if (s) {
        s->devices[0] = v;
        s->devices[1] = a;
    }
    return handle_of(s);
}

int BassVideo_Capture_Start(int capture, int flags, int bassFlags, VIDEOPROC proc, void *user)
{
    STREAM(capture, 0);
    if (s->kind != CAPTURE)
        return fail_with(ERROR_INVALID_HANDLE);
    s->state = 1;
    s->user = user;
    if (proc)
        proc(capture, OPEN_DONE, 0, 0, user);
    return capture;
}

BOOL BassVideo_Capture_ConfigDevice(int capture, int type, void *parent)
{
    STREAM(capture, 0);
    return s->kind == CAPTURE && (type == 3 || type == 4) && s->devices[type - 3] ? 1 : fail_with(ERROR_NULL_FILTER);
}

BOOL BassVideo_Capture_ConfigDevicePin(int capture, int type, void *parent) { return BassVideo_Capture_ConfigDevice(capture, type, parent); }
BOOL BassVideo_ConfigEncoderFilter(int handle, int type, void *parent) { STREAM(handle, 0); return type >= 0 && type <= 2 ? 1 : fail_with(ERROR_NULL_FILTER); }

BOOL BassVideo_ConfigFilter(int type, const char *name, void *parent)
{
    return find(type, name, 1) ? (last_error = ERROR_SUCCESS, 1) : fail_with(ERROR_NULL_FILTER);
}

/* Writes the output file with the stream's source and its Windows Media settings: those of the
 * BASS_VIDEO_ASFCONFIG given for a WMV output, else the ones set with SetWMSetting. */
int BassVideo_Encoder_Create(int handle, const char *file, int outputType, const int *settings)
{
    STREAM(handle, 0);
    if (settings && outputType == 1)
        memcpy(s->wm, settings, sizeof s->wm);
    FILE *f = fopen(file, "w");
    if (!f)
        return fail_with(ERROR_UNKNOWN);
    fprintf(f, "source=%s\ntype=%d\nprofile=%d\ndontcompress=%d\nmultipass=%d\nautoindex=%d\n", s->source, outputType, s->wm[0], s->wm[1], s->wm[2], s->wm[3]);
    fclose(f);
    return handle;
}

int BassVideo_EncoderAudio(const char *file, int bassFlags, VIDEOPROC videoProc, void *audioProc, void *user)
{
    FILE *f = fopen(file, "wb");
    if (!f)
        return fail_with(ERROR_UNKNOWN);
    fclose(f);
    return handle_of(create(MEDIA, file, NULL, 0, 0, videoProc, user));
}

BOOL BassVideo_Encoder_GetWMSettingCount(int type, int *codecCount, int *formatCount)
{
    *codecCount = *formatCount = 0;
    for (int i = 0; i < COUNT(codecs); i++)
        if (codecs[i].type == type) {
            ++*codecCount;
            *formatCount = codecs[i].formats[1][0] ? 2 : 0;
        }
    return *codecCount ? 1 : fail_with(ERROR_UNKNOWN);
}

/* Gives the codec's UTF-16 name for format -1, else a pointer to its format's BASS_VIDEO_WMAUDIOFORMAT. */
BOOL BassVideo_Encoder_GetWMSetting(int type, int codec, int format, const void **value)
{
    int codecCount, formatCount;
    if (!BassVideo_Encoder_GetWMSettingCount(type, &codecCount, &formatCount) || codec < 0 || codec >= codecCount || format < -1 || format >= formatCount)
        return fail_with(ERROR_UNKNOWN);
    for (int i = 0; i < COUNT(codecs); i++)
        if (codecs[i].type == type && !codec--)
            *value = format < 0 ? (const void *)codecs[i].name : codecs[i].formats[format];
    last_error = ERROR_SUCCESS;
    return 1;
}

BOOL BassVideo_Encoder_SetWMSetting(int handle, int setting, int value)
{
    STREAM(handle, 0);
    return setting >= 0 && setting < 4 ? (s->wm[setting] = value, 1) : fail_with(ERROR_UNKNOWN);
}
