/*
 * Stand-in for the radio's MAP27 driver DLL (SrmDrvr.dll) and the radio behind it, a device.
 * It exports the two functions the program calls, keeps the radio's state (channel, volume,
 * transmit, low power, monitor) and answers every message, through the registered callback and on
 * the caller's thread, with a &H9B status report laid out as Form1.statusupdate reads it:
 *   byte 0 count of bytes after it, 1 = 0, 2 = 0x9B, 3 = 0, 4 bit 4 low power,
 *   5 bits 7 valid signal / 4 transmit / 1 CTCSS / 0 carrier detect, 6 signal level, 7-8 channel.
 * There is no RF here: the received-signal bits of byte 5 and the level in byte 6 come from the
 * environment variable SRMDRVR_RX, "<bits in hex>:<level>" (e.g. 81:42), read for each report.
 * Each message it gets is written to standard error.
 */
#include <stdio.h>
#include <stdlib.h>

#define MSG_SIZE 256 /* IncomingHandler copies 256 bytes from every message it is handed */

typedef unsigned char (*incoming_handler)(unsigned char *message);

static incoming_handler callback;
static int channel = 1, volume = 8, transmit, low_power, monitor;

static void print_message(const char *what, const unsigned char *msg)
{
    fprintf(stderr, "SrmDrvr: %s", what);
    for (int i = 0; i <= msg[0]; i++)
        fprintf(stderr, " %02X", msg[i]);
    fprintf(stderr, "\n");
}

static void report_status(void)
{
    unsigned char msg[MSG_SIZE] = {0};
    unsigned int rx_bits = 0, level = 0;
    const char *rx = getenv("SRMDRVR_RX");

    if (rx == NULL || sscanf(rx, "%x:%u", &rx_bits, &level) < 1)
        rx_bits = level = 0;
    msg[0] = 8;
    msg[2] = 0x9B;
    msg[4] = low_power ? 0x10 : 0;
    msg[5] = transmit ? 0x10 : (rx_bits & 0x83);
    msg[6] = transmit ? 0 : (unsigned char)level;
    msg[7] = (unsigned char)(channel >> 8);
    msg[8] = (unsigned char)channel;
    print_message("report", msg);
    if (callback != NULL)
        callback(msg);
}

unsigned char SETCALLBACK(unsigned char port, incoming_handler handler)
{
    unsigned char msg[MSG_SIZE] = {2, 8, 0};

    if (port == 0) {
        fprintf(stderr, "SrmDrvr: link dropped\n");
        callback = NULL;
        return 0;
    }
    callback = handler;
    fprintf(stderr, "SrmDrvr: link up on COM%d\n", port);
    callback(msg);
    return 0;
}

unsigned char SENDRADIOMESSAGE(unsigned char *msg)
{
    print_message("got", msg);
    if (msg[2] == 0xBB) {
        transmit = msg[3] == 0x82;
    } else if (msg[2] == 0xC3) {
        switch (msg[3]) {
        case 0x03: monitor = !monitor; break;
        case 0x0F: if (channel < 255) channel++; break;
        case 0x10: if (channel > 1) channel--; break;
        case 0x24: if (volume < 15) volume++; break;
        case 0x25: if (volume > 0) volume--; break;
        case 0x2F: low_power = !low_power; break;
        }
        fprintf(stderr, "SrmDrvr: channel %d, volume %d, monitor %s, %s power\n", channel, volume,
                monitor ? "on" : "off", low_power ? "low" : "high");
    } else if (msg[2] == 0xC2) {
        fprintf(stderr, "SrmDrvr: FFSK data \"%.*s\"\n", msg[0] - 2, (const char *)msg + 3);
    }
    report_status();
    return 0;
}
