/*
 * Stand-in for the native SelviNix_ImageReader.dll (frames of the SelviNix video grabber read from
 * shared memory), built as libSelviNix_ImageReader.so and loaded by Mono through the dllmap in
 * TORLATIX.LaserScan.dll.config. No grabber here: while attached it makes 640x480 32bpp frames
 * (25 per second) of a pipe wall seen by the rotating parallel-laser camera: for SCAN_MS the two
 * laser spots are in view, their distance following the set pipe radius, then for PAUSE_MS none
 * (head turning back). Scene read at AttachStream from the environment (defaults in brackets):
 *   SELVINIX_PIPE_RADIUS_MM [150], SELVINIX_VIEW_ANGLE [60, degrees across the laser axis],
 *   SELVINIX_LASER_DISTANCE_MM [40], SELVINIX_CENTER_DISTANCE_MM [30], SELVINIX_VERTICAL [0],
 *   SELVINIX_SCAN_MS [2000], SELVINIX_PAUSE_MS [1500].
 */
#include <math.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define WIDTH 640
#define HEIGHT 480
#define FRAME_MS 40
#define SPOT_RADIUS 6.0

static int attached;
static double startMs, lastFrameMs = -1e9;
static double radiusMM, viewAngle, laserDist, centerDist, scanMs, pauseMs;
static int vertical;
static uint32_t frame[WIDTH * HEIGHT];

static double nowMs(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec * 1000.0 + ts.tv_nsec / 1e6;
}

static double envOr(const char *name, double def)
{
    const char *v = getenv(name);
    return (v && *v) ? atof(v) : def;
}

int foo(int a, int b)
{
    return a + b;
}

int AttachStream(const char *key)
{
    if (key == NULL || *key == 0) return -1;
    radiusMM = envOr("SELVINIX_PIPE_RADIUS_MM", 150);
    viewAngle = envOr("SELVINIX_VIEW_ANGLE", 60);
    laserDist = envOr("SELVINIX_LASER_DISTANCE_MM", 40);
    centerDist = envOr("SELVINIX_CENTER_DISTANCE_MM", 30);
    vertical = (int)envOr("SELVINIX_VERTICAL", 0);
    scanMs = envOr("SELVINIX_SCAN_MS", 2000);
    pauseMs = envOr("SELVINIX_PAUSE_MS", 1500);
    startMs = nowMs();
    lastFrameMs = -1e9;
    attached = 1;
    return 0;
}

int DetachStream(void)
{
    if (!attached) return -1;
    attached = 0;
    return 0;
}

int FrameAvailable(void)
{
    return attached && nowMs() - lastFrameMs >= FRAME_MS;
}

static void drawSpot(double cx, double cy)
{
    for (int y = (int)(cy - SPOT_RADIUS - 2); y <= (int)(cy + SPOT_RADIUS + 2); y++)
        for (int x = (int)(cx - SPOT_RADIUS - 2); x <= (int)(cx + SPOT_RADIUS + 2); x++)
        {
            if (x < 0 || y < 0 || x >= WIDTH || y >= HEIGHT) continue;
            double d = hypot(x - cx, y - cy);
            if (d > SPOT_RADIUS + 2) continue;
            double k = d <= SPOT_RADIUS ? 1.0 : (SPOT_RADIUS + 2 - d) / 2;
            uint32_t p = frame[y * WIDTH + x];
            int r = (p >> 16) & 255, g = (p >> 8) & 255, b = p & 255;
            r = (int)(r + (255 - r) * k);
            g = (int)(g + (235 - g) * k);
            b = (int)(b + (235 - b) * k);
            frame[y * WIDTH + x] = 0xFF000000u | (r << 16) | (g << 8) | b;
        }
}

void *GetFrame(int *width, int *height, int *format, int *datalength)
{
    if (!attached) return NULL;
    double t = nowMs();
    lastFrameMs = t;
    double phase = fmod(t - startMs, scanMs + pauseMs);
    unsigned seed = (unsigned)(t / FRAME_MS);
    /* pipe wall: dark grey with some texture */
    for (int i = 0; i < WIDTH * HEIGHT; i++)
    {
        seed = seed * 1103515245u + 12345u;
        int v = 50 + (int)((seed >> 16) % 25);
        frame[i] = 0xFF000000u | (v << 16) | (v << 8) | v;
    }
    if (phase < scanMs)
    {
        /* spots of two parallel lasers laserDist apart, seen at (radius - centre distance) */
        double across = vertical ? HEIGHT : WIDTH;
        double f = (across / 2) / tan(viewAngle * M_PI / 360.0);
        double wall = radiusMM - centerDist;
        double d = wall > 0 ? f * laserDist / wall : 0;
        double wobble = 8 * sin(phase / scanMs * 2 * M_PI);
        if (vertical)
        {
            drawSpot(WIDTH / 2.0 + wobble, HEIGHT / 2.0 - d / 2);
            drawSpot(WIDTH / 2.0 + wobble, HEIGHT / 2.0 + d / 2);
        }
        else
        {
            drawSpot(WIDTH / 2.0 - d / 2, HEIGHT / 2.0 + wobble);
            drawSpot(WIDTH / 2.0 + d / 2, HEIGHT / 2.0 + wobble);
        }
    }
    *width = WIDTH;
    *height = HEIGHT;
    *format = 32;
    *datalength = WIDTH * HEIGHT * 4;
    return frame;
}
