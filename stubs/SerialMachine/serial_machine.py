#!/usr/bin/env python3
"""Stand-in for a serial DNC machine (CNC control) at the end of an RS-232 line.

Runs on one end of a pseudo-terminal pair made by socat; the program opens the other end:
  socat pty,raw,echo=0,link=/tmp/dnc-pc pty,raw,echo=0,link=/tmp/dnc-machine &
  python3 serial_machine.py /tmp/dnc-machine STOREFILE [--xon] [--send FILE --reply TEXT]

Receiving (the default): every byte that arrives is appended to STOREFILE. With --xon the machine
gives the XON (DC1) start signal the profile's handshake modes 2, 3 and 5 wait for, once a second
until data comes. With --send the machine punches FILE back: it asks with DC2 every half second
until the program answers with TEXT (the handshake 5 reply, the program's StringResources value),
then sends the file. Ends when the line is closed at the other end or after --timeout seconds.
"""
import argparse
import os
import select
import time
import tty


def main():
    parser = argparse.ArgumentParser()
    parser.add_argument('port')
    parser.add_argument('store')
    parser.add_argument('--xon', action='store_true')
    parser.add_argument('--send')
    parser.add_argument('--reply', default='')
    parser.add_argument('--timeout', type=float, default=60)
    args = parser.parse_args()

    fd = os.open(args.port, os.O_RDWR | os.O_NOCTTY)
    tty.setraw(fd)
    received = b''
    asked = 0.0
    sent = False
    end = time.time() + args.timeout
    with open(args.store, 'ab') as store:
        while time.time() < end:
            if args.send and not sent and time.time() - asked > 0.5:
                os.write(fd, b'\x12')
                asked = time.time()
            if args.xon and not received and time.time() - asked > 1:
                os.write(fd, b'\x11')
                asked = time.time()
            ready, _, _ = select.select([fd], [], [], 0.1)
            if not ready:
                continue
            try:
                data = os.read(fd, 4096)
            except OSError:
                break
            if not data:
                break
            received += data
            if args.send:
                if not sent and args.reply.encode('cp1252') in received:
                    with open(args.send, 'rb') as program:
                        os.write(fd, program.read())
                    sent = True
            else:
                store.write(data)
                store.flush()
    os.close(fd)


if __name__ == '__main__':
    main()
