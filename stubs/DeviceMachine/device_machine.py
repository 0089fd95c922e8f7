#!/usr/bin/env python3
"""Stand-in for a DeviceLink device (a machine control reached over TCP with framed messages).

  python3 device_machine.py PORT FOLDER WORDS

Listens on 127.0.0.1:PORT, one connection at a time. A frame is a two-byte big-endian length, a
start marker, the text and an end marker. The protocol's words (markers, commands, separators,
acks) are hidden texts of the program: WORDS is a file of name=value lines holding the program's
StringResources values for them, so both ends agree without any text being decoded. Names:
header, text, last, block (markers); open, overwrite, new, sep, lineend (upload); list, page,
lastpage, download, downloadok, path (list and download); ok, end (ack, end of transfer).

Upload: the header frame "open name overwrite|new field0 sep field1 sep" is acked, the text frames
that follow are the file's lines, and the frame ending with the last-frame marker is acked again;
the file is stored in FOLDER under its name as "field0,field1" and its lines. List: the list
request is acked, page 0 is one last page of the files in FOLDER as "name|date|attributes|size|"
lines, a later page gets the end-of-transfer frame. Download: the name is taken after its last
path separator; the file comes back as a header frame "downloadok,name,,,,field0,field1" and one
last text frame.
"""
import os
import socket
import sys


def main():
    port, folder, words_file = int(sys.argv[1]), sys.argv[2], sys.argv[3]
    w = {}
    with open(words_file, encoding='cp1252') as f:
        for line in f:
            if '=' in line:
                name, value = line.rstrip('\r\n').split('=', 1)
                w[name] = value
    server = socket.socket()
    server.setsockopt(socket.SOL_SOCKET, socket.SO_REUSEADDR, 1)
    server.bind(('127.0.0.1', port))
    server.listen(1)
    while True:
        conn, _ = server.accept()
        serve(conn, folder, w)


def frame(text):
    data = text.encode('cp1252')
    return len(data).to_bytes(2, 'big') + data


def serve(conn, folder, w):
    buffer = ''
    upload = None
    lines = []
    while True:
        data = conn.recv(65536)
        if not data:
            conn.close()
            return
        buffer += data.decode('cp1252')
        while True:
            # The length counts one-character markers; the frame is found by its markers, so
            # markers of any length work.
            start = next((m for m in (w['header'], w['text']) if buffer[2:].startswith(m)), None)
            if start is None:
                break
            ends = [(buffer.find(m, 2 + len(start)), m) for m in (w['last'], w['block'])]
            ends = [e for e in ends if e[0] >= 0]
            if not ends:
                break
            end, marker = min(ends)
            text = buffer[2 + len(start):end]
            buffer = buffer[end + len(marker):]
            if start == w['header'] and text.startswith(w['open']):
                rest = text[len(w['open']):]
                kind = w['overwrite'] if w['overwrite'] in rest else w['new']
                name, fields = rest.split(kind, 1)
                upload = (name, fields.split(w['sep']))
                lines = []
                conn.sendall(frame(w['ok']))
            elif start == w['text'] and upload is not None:
                lines.append(text[:-len(w['lineend'])] if text.endswith(w['lineend']) else text)
                if marker == w['last']:
                    with open(os.path.join(folder, upload[0]), 'w', encoding='cp1252', newline='') as f:
                        f.write(','.join(upload[1][:2]) + '\n' + '\n'.join(lines) + '\n')
                    upload = None
                    conn.sendall(frame(w['ok']))
            elif text == w['list']:
                conn.sendall(frame(w['ok']))
            elif text.startswith(w['page']) and text[len(w['page']):].split(w['sep'])[0] != '0':
                conn.sendall(frame(w['end']))
            elif text.startswith(w['page']):
                names = '\n'.join('%s|||%d|' % (n, os.path.getsize(os.path.join(folder, n))) for n in sorted(os.listdir(folder)))
                conn.sendall(frame(w['text'] + w['lastpage'] + names + w['last']))
            elif text.startswith(w['download']):
                name = text[len(w['download']):].split(w['sep'])[0].split(w['path'])[-1]
                with open(os.path.join(folder, name), encoding='cp1252') as f:
                    header, body = f.read().split('\n', 1)
                fields = header.split(',')
                reply = ','.join([w['downloadok'], name, '', '', '', fields[0], fields[1] if len(fields) > 1 else ''])
                conn.sendall(frame(w['header'] + reply + w['block']) + frame(w['text'] + body + w['last']))


if __name__ == '__main__':
    main()
