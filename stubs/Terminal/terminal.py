#!/usr/bin/env python3
"""Stand-in for the devices on the editor's serial line, for machines without them: the QUAREZO
touch terminal (--device terminal) or the IRTrans infrared transceiver (--device irtrans).

It opens a pseudo-terminal and links it under the names given with --link (default COM1 in the
current folder). Mono opens a serial port name as a file path, relative to the program's working
folder (its program folder when the data location is a free choice), so the program reaches the
device through its own port setting: the options' COM port (KonfigLokal.ComPort, e.g. COM1) for
the terminal, "Com<n>" (the IR dialog's port number) for the IRTrans. Mono needs bin/ptymodem.so
beside this file preloaded (see ptymodem.c). Nothing is sent anywhere but to the pseudo-terminal.

The protocol is the one the program's code speaks (TE_QUAREZO clsQUAREZO, ZalleRex clsSerialCom, clsfrmSerKommando):
terminal  ESC "?V"                    -> ESC "?V" and the firmware version digits (FindTerminal reads "V...")
          ESC "#Fp" path EOT           -> file opened on the next ENQ: SYN, then ACK (NAK if it can't be)
          n "," n bytes "," hhhh ","   -> block appended, ACK if hhhh is the low 16 bits of 65535 + the
                                          byte sum, else NAK; a block under 512 bytes ends the file
          "0;"                         -> file ends, ACK
          ESC "#FR" path EOT           -> file deleted, ACK (NAK if there is none)
          other ESC commands (display, reset, calibration) are only printed, and so are other
          bytes (e.g. a data source's telegram from the expert window's test request), in hex.
          Files land under --dir, the terminal's drive ("ide:") and both kinds of slash dropped.
irtrans   frames: length byte (whole frame), checksum (sum of the rest mod 256), command, data.
          Command 0x12 (learn) -> "O", then after --delay the learned code (--code, hex) as a frame;
          any other valid frame (send) -> "O"; a bad checksum -> "E".
"""
import argparse, os, pty, select, signal, sys, time, tty

ESC, EOT, ENQ, ACK, NAK, SYN = 0x1B, 0x04, 0x05, 0x06, 0x15, 0x16


class Line:
    """The master side of the pseudo-terminal, read byte by byte."""

    def __init__(self, fd):
        self.fd, self.buf = fd, b""

    def byte(self, timeout=None):
        if not self.buf:
            if not select.select([self.fd], [], [], timeout)[0]:
                return None
            self.buf = os.read(self.fd, 4096)
        b, self.buf = self.buf[0], self.buf[1:]
        return b

    def until(self, ends, limit=4096):
        data = bytearray()
        while len(data) < limit:
            b = self.byte(2)
            if b is None or b in ends:
                return bytes(data), b
            data.append(b)
        return bytes(data), None

    def send(self, data):
        os.write(self.fd, bytes(data))


def terminal(line, args):
    pending, out, size = None, None, 0
    b = line.byte()
    while True:
        if b == ESC:
            if out:
                out.close()  # a command in the middle of a file drops what came of it
                out = None
            cmd = line.byte(2)
            if cmd == ord("?"):
                what = line.byte(2)
                if what == ord("V"):
                    line.send(b"\x1b?V" + args.version.encode())
                b = line.byte()
                continue
            if cmd == ord("#") and line.byte(2) == ord("F"):
                op = line.byte(2)
                path, _ = line.until({EOT})
                target = local(args.dir, path.decode("latin-1"))
                if op == ord("p"):
                    pending = target
                    print("put", target, flush=True)
                elif op == ord("R"):
                    ok = target and os.path.isfile(target)
                    if ok:
                        os.remove(target)
                    line.send([ACK if ok else NAK])
                b = line.byte()
                continue
            text, b = line.until({ESC, EOT, ENQ})
            print("command", repr(chr(cmd or 0) + text.decode("latin-1")), flush=True)
            if b in (EOT, None):
                b = line.byte()
            continue
        if b == ENQ:
            if pending is None:
                line.send([NAK])
            else:
                line.send([SYN])
                try:
                    os.makedirs(os.path.dirname(pending), exist_ok=True)
                    out, size = open(pending, "wb"), 0
                    line.send([ACK])
                except OSError:
                    line.send([NAK])
                pending = None
            b = line.byte()
            continue
        if out and b is not None and chr(b).isdigit():
            count, end = line.until({ord(","), ord(";")}, 8)
            n = int(chr(b) + count.decode("latin-1"))
            if end == ord(";"):  # "0;" closes the file
                out.close()
                out = None
                print("file", size, "bytes", flush=True)
                line.send([ACK])
            else:
                data = bytes(line.byte(2) or 0 for _ in range(n))
                line.byte(2)  # ","
                check, _ = line.until({ord(",")}, 8)
                good = check.decode("latin-1").upper() == "%04X" % ((65535 + sum(data)) & 0xFFFF)
                if good:
                    out.write(data)
                    size += n
                line.send([ACK if good else NAK])
                if good and n < 512:
                    out.close()
                    out = None
                    print("file", size, "bytes", flush=True)
            b = line.byte()
            continue
        if b is not None:  # anything else is not for the terminal: only printed, in hex
            rest, end = line.until({ESC, ENQ})
            print("other", (bytes([b]) + rest).hex(), flush=True)
            b = end
        if b is None:
            b = line.byte()


def local(folder, path):
    """The terminal's path ("\\Macro\\M1000.mac", "ide:\\x") as a file under folder, or None."""
    parts = [p for p in path.replace("/", "\\").split("\\") if p and not p.endswith(":")]
    if not parts or ".." in parts:
        return None
    return os.path.join(folder, *parts)


def irtrans(line, args):
    while True:
        length = line.byte()
        if length < 3:
            continue
        frame = [length] + [line.byte(0.5) for _ in range(length - 1)]
        if None in frame:
            continue  # a frame broken off is dropped
        if frame[1] != sum(frame[2:]) % 256:
            line.send(b"E")
            continue
        line.send(b"O")
        if len(frame) > 2 and frame[2] == 0x12:
            code = bytes.fromhex(args.code)
            body = bytes(frame[2:6]) + code
            time.sleep(args.delay)
            line.send(bytes([len(body) + 2, sum(body) % 256]) + body)
            print("learned", code.hex(), flush=True)
        else:
            print("sent", bytes(frame).hex(), flush=True)


def main():
    p = argparse.ArgumentParser(description=__doc__.split("\n")[0])
    p.add_argument("--device", choices=["terminal", "irtrans"], default="terminal")
    p.add_argument("--link", action="append", help="path the program names as its port (repeatable)")
    p.add_argument("--dir", default="terminal-files", help="terminal: folder the files sent go to")
    p.add_argument("--version", default="080402", help="terminal: firmware version digits")
    p.add_argument("--code", default="1a2b3c4d5e6f7a8b", help="irtrans: the code learned, hex")
    p.add_argument("--delay", type=float, default=1.0, help="irtrans: seconds until a code is seen")
    args = p.parse_args()
    master, slave = pty.openpty()
    tty.setraw(slave)  # the slave stays open, so the line lives while the program closes its port
    links = [os.path.abspath(l) for l in args.link or ["COM1"]]
    for l in links:
        if os.path.islink(l):
            os.remove(l)
        os.symlink(os.ttyname(slave), l)

    def stop(*_):
        for l in links:
            if os.path.islink(l):
                os.remove(l)
        sys.exit(0)

    signal.signal(signal.SIGTERM, stop)
    signal.signal(signal.SIGINT, stop)
    print("ready", args.device, os.ttyname(slave), " ".join(links), flush=True)
    try:
        (terminal if args.device == "terminal" else irtrans)(Line(master), args)
    finally:
        stop()


if __name__ == "__main__":
    main()
