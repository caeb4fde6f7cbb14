/* Stand-in for QRCodeLib.dll (FastQRCode): writes the text as a QR code in a 24-bit BMP, on libqrencode. */
#include <stdio.h>
#include <string.h>
#include <qrencode.h>

#define ESCALA 4
#define MARGEN 4

static void le32(unsigned char *p, unsigned int v) { p[0] = v; p[1] = v >> 8; p[2] = v >> 16; p[3] = v >> 24; }

/* FastQRCode(Texto, FileName): the QR code of Texto, black on white, 4 pixels a module with a 4-module quiet zone. */
void FastQRCode(const char *texto, const char *archivo)
{
    char ruta[4096];
    unsigned char cabeza[54] = { 'B', 'M' }, fila[4096 * 3];
    QRcode *qr;
    FILE *f;
    int lado, ancho, relleno, x, y, i;
    if (texto == NULL || archivo == NULL) return;
    strncpy(ruta, archivo, sizeof ruta - 1);
    ruta[sizeof ruta - 1] = 0;
    for (i = 0; ruta[i]; i++) if (ruta[i] == '\\') ruta[i] = '/';
    qr = QRcode_encodeString8bit(texto, 0, QR_ECLEVEL_M);
    if (qr == NULL) return;
    lado = (qr->width + 2 * MARGEN) * ESCALA;
    ancho = lado * 3;
    relleno = (4 - ancho % 4) % 4;
    le32(cabeza + 2, 54 + (ancho + relleno) * lado);
    le32(cabeza + 10, 54);
    le32(cabeza + 14, 40);
    le32(cabeza + 18, lado);
    le32(cabeza + 22, lado);
    cabeza[26] = 1;
    cabeza[28] = 24;
    le32(cabeza + 34, (ancho + relleno) * lado);
    f = fopen(ruta, "wb");
    if (f == NULL) { QRcode_free(qr); return; }
    fwrite(cabeza, 1, 54, f);
    /* BMP rows run bottom-up. */
    for (y = lado - 1; y >= 0; y--) {
        int my = y / ESCALA - MARGEN;
        for (x = 0; x < lado; x++) {
            int mx = x / ESCALA - MARGEN;
            int negro = mx >= 0 && my >= 0 && mx < qr->width && my < qr->width && (qr->data[my * qr->width + mx] & 1);
            memset(fila + x * 3, negro ? 0 : 255, 3);
        }
        memset(fila + ancho, 0, relleno);
        fwrite(fila, 1, ancho + relleno, f);
    }
    fclose(f);
    QRcode_free(qr);
}
