/*
 * Stand-in for TWAIN's data source manager (twain_32.dll) and a scanner, which these machines
 * lack. It answers the DSM_Entry calls that ImgScan's ImgScanner makes and offers one source whose
 * paper feeder is the environment variable TWAIN_STUB_PAGES: a list of image files separated by
 * ':' (one page per file; no pages when it is unset or empty). Each acquire "scans" every file in
 * the list, writing it to the file, format and compression that ImgScanner set up; Debian's
 * libfreeimage3 reads and writes the images. A backslash in a path is read as a separator.
 */
#include <stdlib.h>
#include <string.h>
#include <unistd.h>
#include <FreeImage.h>

#pragma pack(push, 2)
typedef struct { unsigned short MajorNum, MinorNum, Language, Country; char Info[34]; } TW_VERSION;
typedef struct {
    unsigned int Id; TW_VERSION Version; unsigned short ProtocolMajor, ProtocolMinor;
    unsigned int SupportedGroups; char Manufacturer[34], ProductFamily[34], ProductName[34];
} TW_IDENTITY;
typedef struct { unsigned short Cap, ConType; void *hContainer; } TW_CAPABILITY;
typedef struct { unsigned short ItemType; unsigned int Item; } TW_ONEVALUE;
typedef struct { char FileName[256]; unsigned short Format; short VRefNum; } TW_SETUPFILEXFER;
typedef struct { unsigned short Count; unsigned int EOJ; } TW_PENDINGXFERS;
typedef struct { void *pEvent; unsigned short TWMessage; } TW_EVENT;
#pragma pack(pop)

enum { DG_CONTROL = 1, DG_IMAGE = 2 };
enum { DAT_CAPABILITY = 1, DAT_EVENT = 2, DAT_IDENTITY = 3, DAT_PARENT = 4, DAT_PENDINGXFERS = 5,
       DAT_SETUPFILEXFER = 7, DAT_USERINTERFACE = 9, DAT_IMAGEFILEXFER = 0x105 };
enum { MSG_GET = 1, MSG_GETDEFAULT = 3, MSG_SET = 6, MSG_XFERREADY = 0x101, MSG_CLOSEDSREQ = 0x102,
       MSG_OPENDSM = 0x301, MSG_CLOSEDSM = 0x302, MSG_OPENDS = 0x401, MSG_CLOSEDS = 0x402,
       MSG_USERSELECT = 0x403, MSG_DISABLEDS = 0x501, MSG_ENABLEDS = 0x502, MSG_PROCESSEVENT = 0x601,
       MSG_ENDXFER = 0x701 };
enum { TWRC_SUCCESS = 0, TWRC_FAILURE = 1, TWRC_DSEVENT = 4, TWRC_XFERDONE = 6 };
enum { ICAP_COMPRESSION = 0x100, ICAP_XFERMECH = 0x103, ICAP_IMAGEFILEFORMAT = 0x110C };
enum { TWFF_TIFF = 0, TWFF_BMP = 2, TWFF_JFIF = 4, TWFF_TIFFMULTI = 6 };
enum { TWCP_NONE = 0, TWCP_GROUP31D = 2, TWCP_GROUP4 = 5, TWCP_JPEG = 6, TWCP_LZW = 7 };

static int manager_open, source_open, enabled;
static unsigned short file_format = TWFF_BMP, compression = TWCP_NONE;
static char target[256];
static char *feed;      /* copy of TWAIN_STUB_PAGES */
static char *next_page; /* the next file in feed, or NULL */

static char *take_page(void) {
    while (next_page && *next_page == ':') next_page++;
    if (!next_page || !*next_page) return NULL;
    char *page = next_page;
    char *end = strchr(page, ':');
    if (end) { *end = 0; next_page = end + 1; } else next_page = NULL;
    return page;
}

static int pages_left(void) {
    const char *p = next_page;
    while (p && *p == ':') p++;
    return p && *p;
}

static int tiff_flags(void) {
    switch (compression) {
    case TWCP_GROUP31D: return TIFF_CCITTFAX3;
    case TWCP_GROUP4: return TIFF_CCITTFAX4;
    case TWCP_LZW: return TIFF_LZW;
    case TWCP_JPEG: return TIFF_JPEG;
    }
    return TIFF_NONE;
}

/* "Scans" the next page of the feeder into the file that was set up. */
static int transfer(void) {
    char *page = take_page();
    if (!page) return TWRC_FAILURE;
    FIBITMAP *scanned = FreeImage_Load(FreeImage_GetFileType(page, 0), page, 0);
    if (!scanned) return TWRC_FAILURE;
    FIBITMAP *converted = (compression == TWCP_GROUP31D || compression == TWCP_GROUP4)
        ? FreeImage_Threshold(scanned, 128) : FreeImage_ConvertTo24Bits(scanned);
    FreeImage_Unload(scanned);
    int saved = 0;
    if (file_format == TWFF_TIFFMULTI) {
        FIMULTIBITMAP *document = FreeImage_OpenMultiBitmap(FIF_TIFF, target, access(target, F_OK) != 0, FALSE, TRUE, 0);
        if (document) {
            FreeImage_AppendPage(document, converted);
            saved = FreeImage_CloseMultiBitmap(document, tiff_flags());
        }
    } else if (file_format == TWFF_TIFF) {
        saved = FreeImage_Save(FIF_TIFF, converted, target, tiff_flags());
    } else if (file_format == TWFF_JFIF) {
        saved = FreeImage_Save(FIF_JPEG, converted, target, JPEG_DEFAULT);
    } else {
        saved = FreeImage_Save(FIF_BMP, converted, target, 0);
    }
    FreeImage_Unload(converted);
    return saved ? TWRC_XFERDONE : TWRC_FAILURE;
}

static void describe_source(TW_IDENTITY *source) {
    memset(source, 0, sizeof *source);
    source->Id = 1;
    source->Version.MajorNum = 1;
    source->ProtocolMajor = 1;
    source->ProtocolMinor = 9;
    source->SupportedGroups = DG_CONTROL | DG_IMAGE;
    strcpy(source->Manufacturer, "ImgDemo");
    strcpy(source->ProductFamily, "Stand-in");
    strcpy(source->ProductName, "Feeder stand-in");
}

unsigned short DSM_Entry(TW_IDENTITY *origin, TW_IDENTITY *dest, unsigned int dg, unsigned short dat,
                         unsigned short msg, void *data) {
    (void)origin; (void)dest;
    if (dg == DG_CONTROL && dat == DAT_PARENT) {
        if (msg == MSG_OPENDSM) { manager_open = 1; return TWRC_SUCCESS; }
        if (msg == MSG_CLOSEDSM) { manager_open = 0; return TWRC_SUCCESS; }
        return TWRC_FAILURE;
    }
    if (!manager_open) return TWRC_FAILURE;
    if (dg == DG_CONTROL && dat == DAT_IDENTITY) {
        switch (msg) {
        case MSG_GETDEFAULT: case MSG_USERSELECT:
            describe_source(data);
            return TWRC_SUCCESS;
        case MSG_OPENDS: {
            const char *pages = getenv("TWAIN_STUB_PAGES");
            free(feed);
            feed = strdup(pages ? pages : "");
            next_page = feed;
            source_open = 1;
            return TWRC_SUCCESS;
        }
        case MSG_CLOSEDS:
            source_open = enabled = 0;
            return TWRC_SUCCESS;
        }
        return TWRC_FAILURE;
    }
    if (!source_open) return TWRC_FAILURE;
    if (dg == DG_CONTROL && dat == DAT_CAPABILITY && msg == MSG_SET) {
        TW_CAPABILITY *capability = data;
        unsigned short value = (unsigned short)((TW_ONEVALUE *)capability->hContainer)->Item;
        if (capability->Cap == ICAP_IMAGEFILEFORMAT) file_format = value;
        if (capability->Cap == ICAP_COMPRESSION) compression = value;
        return TWRC_SUCCESS;
    }
    if (dg == DG_CONTROL && dat == DAT_USERINTERFACE) {
        enabled = msg == MSG_ENABLEDS;
        return TWRC_SUCCESS;
    }
    if (dg == DG_CONTROL && dat == DAT_EVENT && msg == MSG_PROCESSEVENT) {
        if (!enabled) return TWRC_FAILURE;
        ((TW_EVENT *)data)->TWMessage = pages_left() ? MSG_XFERREADY : MSG_CLOSEDSREQ;
        return TWRC_DSEVENT;
    }
    if (dg == DG_CONTROL && dat == DAT_SETUPFILEXFER && msg == MSG_SET) {
        TW_SETUPFILEXFER *setup = data;
        strncpy(target, setup->FileName, sizeof target - 1);
        for (char *c = target; *c; c++) if (*c == '\\') *c = '/';
        file_format = setup->Format;
        return TWRC_SUCCESS;
    }
    if (dg == DG_IMAGE && dat == DAT_IMAGEFILEXFER && msg == MSG_GET) return transfer();
    if (dg == DG_CONTROL && dat == DAT_PENDINGXFERS && msg == MSG_ENDXFER) {
        ((TW_PENDINGXFERS *)data)->Count = pages_left() ? 1 : 0;
        return TWRC_SUCCESS;
    }
    return TWRC_FAILURE;
}
