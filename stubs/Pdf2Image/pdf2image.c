/* Stand-in for the native pdf2image.dll (a commercial PDF rasteriser, which can't be had): the two entry
 * points part 004 calls. PDFToImageConverter renders the PDF's pages with poppler-utils (pdftoppm, TIFF at the
 * resolution asked, grey or black-and-white when asked, JPEG/LZW/packbits/no compression) and, for a multi-page
 * output, joins the pages into one TIFF with ImageMagick; 0 on success, else the failing step's status.
 * PDFToImageSetCode takes the registration code; the stand-in needs none. Mapped by Talsatro.Software.ProSCAN.dll.config. */
#include <glob.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/wait.h>
#include <unistd.h>

static int run(char *const argv[])
{
    pid_t p = fork();
    if (p == 0) { execvp(argv[0], argv); _exit(127); }
    int st = 0;
    if (p < 0 || waitpid(p, &st, 0) < 0) return -1;
    return WIFEXITED(st) ? WEXITSTATUS(st) : -1;
}

unsigned int PDFToImageSetCode(const char *code) { (void)code; return 0; }

unsigned int PDFToImageConverter(const char *in, const char *out, void *userPassword, void *ownerPassword,
                                 int xres, int yres, int bitcount, int compression, int quality, int grayscale,
                                 int multipage, int firstPage, int lastPage)
{
    (void)userPassword; (void)ownerPassword; (void)quality;
    char dir[] = "/tmp/pdf2imageXXXXXX", prefix[64], rx[16], ry[16], f[16], l[16];
    if (!mkdtemp(dir)) return 1;
    snprintf(prefix, sizeof prefix, "%s/page", dir);
    snprintf(rx, sizeof rx, "%d", xres); snprintf(ry, sizeof ry, "%d", yres);
    const char *comp = compression == 7 ? "jpeg" : compression == 5 ? "lzw" : compression == 32773 ? "packbits" : "none";
    if (bitcount == 1 && strcmp(comp, "jpeg") == 0) comp = "none";
    char *argv[20]; int n = 0;
    argv[n++] = "pdftoppm"; argv[n++] = "-tiff"; argv[n++] = "-tiffcompression"; argv[n++] = (char *)comp;
    argv[n++] = "-rx"; argv[n++] = rx; argv[n++] = "-ry"; argv[n++] = ry;
    if (bitcount == 1) argv[n++] = "-mono"; else if (grayscale) argv[n++] = "-gray";
    if (firstPage > 0) { snprintf(f, sizeof f, "%d", firstPage); argv[n++] = "-f"; argv[n++] = f; }
    if (lastPage > 0) { snprintf(l, sizeof l, "%d", lastPage); argv[n++] = "-l"; argv[n++] = l; }
    if (!multipage) { argv[n++] = "-singlefile"; }
    argv[n++] = (char *)in; argv[n++] = prefix; argv[n] = NULL;
    int rc = run(argv);
    glob_t g; memset(&g, 0, sizeof g);
    char pattern[80]; snprintf(pattern, sizeof pattern, "%s*.tif", prefix);
    if (rc == 0 && (glob(pattern, 0, NULL, &g) != 0 || g.gl_pathc == 0)) rc = 2;
    if (rc == 0)
    {
        /* Pages come in name order (pdftoppm pads the numbers); ImageMagick writes them as one TIFF. */
        char **cv = calloc(g.gl_pathc + 6, sizeof *cv); int m = 0;
        cv[m++] = "convert";
        for (size_t i = 0; i < g.gl_pathc; i++) cv[m++] = g.gl_pathv[i];
        cv[m++] = "-compress"; cv[m++] = strcmp(comp, "jpeg") == 0 ? "JPEG" : strcmp(comp, "lzw") == 0 ? "LZW" : "None";
        cv[m++] = (char *)out; cv[m] = NULL;
        rc = run(cv) == 0 ? 0 : 3;
        free(cv);
    }
    for (size_t i = 0; i < g.gl_pathc; i++) unlink(g.gl_pathv[i]);
    globfree(&g);
    rmdir(dir);
    return (unsigned int)rc;
}
