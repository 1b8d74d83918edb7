#!/usr/bin/python3
"""Stand-in for the EC-1000 laser controller board (a device; this is a plain stand-in server).

It answers what CalriNo.LECSession.Session sends, on 127.0.0.1 only:
  P   stream     jobs (AtJob bytes) and the mirror of aborts/flushes; opcodes with bit 0x80000000 get a 4-byte ack
  P+1 priority   priority messages (int32 id first); Abort with reason Internal gets a 4-byte ack
  P+2 events     packets of 8-byte events (u32 PayloadHigh, u32 PayloadLow) sent to every connected session
  P+3 keep-alive each AtAlive packet gets a 4-byte answer
  FTP            /Disk/LEC/Config, /Disk/LEC/Jobs, /USBFlash/LEC/Jobs, /LEC/Fonts in a temporary folder,
                 with the user and password Session uses (needs Debian's python3-pyftpdlib)
Every packet is a 20-byte header, "LECt", Address (4 bytes), RequestAddress (4 bytes), Opcode and DataSize
(u32 little-endian), then DataSize bytes. Each packet received is logged (channel, opcode, size, decoded
commands; the bytes of packets up to 32 bytes) to stdout and, with --log, to a file, so a run shows what
was marked.

Registers (44 u32 values, register numbers as Session names them in its HardwareState XML):
  30 LaserPower  bits 0-15: last SetLaserPower value
  33 DIO         bits 0-3 inputs 0-3, bits 6-9 open interlocks 1-4, bits 10-13 outputs 0-3,
                 bit 14 laser power on (LaserSignalOn / LaserSignalOff)
  42 AuxIO       bits 0-15 inputs, bits 16-31 outputs (last WriteDigital value)
Nothing drives the inputs or the interlocks but lines on standard input (read when it is not a terminal):
"interlock N" (N = 1..4) opens interlock N, reported as a ServerEvents.Interlock event (high = 9021, low =
bit N-1); "input N 0|1" sets the input that Strike reads as input N (0-9): 0-3 the interlock bits, 4-8
AuxIO inputs 0-4, 9 DIO input 0. GetRegisters is answered with a type-3 event (high = selector << 16 | 3,
low = count, then the values). Events: BeginJob (0x41) and EndJob (0x42, low = command count) around each
stream job; after an Abort (not Terminate) AbortComplete, an Interlocks event: high = 1 << 16 | 5.

Run: /usr/bin/python3 stubs/EC1000/ec1000.py [--port 14443] [--ftp-port 21] [--ftp-root DIR] [--log FILE]
     (env EC1000_PORT / EC1000_FTP_PORT too; --ftp-port 0 runs without FTP;
      --alive-replies N answers only the first N keep-alive packets, to try a lost link;
      --alive-bytes N answers each with N bytes, 4 by default)
"""
import argparse, logging, os, shutil, signal, socket, socketserver, struct, sys, tempfile, threading, time

HOST = "127.0.0.1"
FTP_USER, FTP_PASSWORD = "EC1000_1_4_2", "FTP_PASSWORD_PLACEHOLDER"   # Session.cs strUsername/strPassword
FOLDERS = ("Disk/LEC/Config", "Disk/LEC/Jobs", "USBFlash/LEC/Jobs", "LEC/Fonts")
HEADER = struct.Struct("<4s4s4sII")
WAIT_FOR_ACK = 0x80000000
ACTION_DATA, EVENT_PACKET = 3, 8               # AtDataOpCodes.ActionData, EventReader.Opcode
ABORT_REASONS = {0: "Job", 1: "Terminate", 2: "Internal"}
ABORT_INTERNAL = 2
EV_REGISTERS, EV_BEGIN_JOB, EV_END_JOB = 0x0003, 0x0041, 0x0042
EV_INTERLOCKS, ABORT_COMPLETE = 0x0005, 0x0001   # wire opcode of LECOpcodes.Interlocks, DeviceEvents.AbortComplete
EV_INTERLOCK = 9021                              # ServerEvents.Interlock
REG_COUNT, REG_POWER, REG_DIO, REG_AUX = 44, 30, 33, 42
PRIORITY = {1111: "Abort", 1112: "Alive", 1113: "Adjust", 1114: "Run", 1115: "Update", 1116: "Suspend",
            1117: "Resume", 1118: "GetRegisters", 1119: "SetInterlockEnable", 1120: "Offsets", 1121: "Transform",
            1122: "Restart", 1123: "StopCurrentSequence", 1124: "StopAllSequences", 1125: "Flush",
            1126: "SetRTJobTransform2D"}
# AtJob command opcodes: name and size in bytes with the opcode (AtCommand.OpcodeSize; unlisted ones are 4).
OPS = {0x0014: "LaserSignalOn", 0x0015: "LaserSignalOff", 0x0041: "BeginJob", 0x0042: "EndJob",
       0x1043: "JobMarker", 0x3001: ("LaserOn", 8), 0x3002: ("LongDelay", 8), 0xB000: ("JumpAbs", 16),
       0xB001: ("JumpRel", 16), 0xB003: ("MarkAbs", 16), 0xB004: ("MarkRel", 16), 0xD133: ("JumpAbsEx", 20),
       0xD132: ("MarkAbsEx", 20), 0xD139: ("JumpRelEx", 20), 0xD138: ("MarkRelEx", 20), 0x400B: ("WriteAnalog", 8),
       0x400C: ("WriteDigital", 8), 0x5040: ("ApplicationEvent", 8), 0x4100: ("SetMarkSpeed", 8),
       0x4101: ("SetJumpSpeed", 8), 0x3123: "SetPMMarkSpeedPct", 0x1102: "SetLaserPower", 0x1103: "SetLaserOffDelay",
       0x3124: "SetPMLaserPowerPct", 0x2104: "SetLaserOnDelay", 0x1106: "WobbleEnable", 0x3131: ("SetOffset", 8),
       0xD130: ("SetTransform", 20), 0x1129: "TransformEnable", 0x8001: "SetRasterMode", 0x8002: "SetPixelMap",
       0x8003: "SetRasterParams", 0x0108: "SetResetJump", 0x6127: ("SetPMFieldOffset", 8),
       0x1128: "SetPMFieldOrientation", 0x1142: "SetDitherTracking", 0x1109: "SetMotfMode", 0x1140: "SetMotfTrigger",
       0x1143: "SetMotfTrackingType", 0x110B: "SetMotfDirection", 0x110C: "EnableMotf",
       0x3109: ("SetLaserPowerChangeDelay", 8), 0x310A: ("SetMotfCalFactor", 8), 0x310D: ("MotfWaitForCount", 8),
       0x3141: ("MotfWaitForTrigger", 8), 0x710E: ("MotfResetJump", 12), 0x5111: ("SetCorrectionTable", 8),
       0x1112: "SetActiveCorrectionTable", 0x1113: "SetFIFOCounter", 0x1114: "SetLaserModeConfig",
       0x1115: "SetLaserTiming", 0x9116: ("SetLaserPulse", 12), 0x9117: ("SetLaserStandby", 12),
       0x3125: "SetPMPulseWidthPct", 0x3126: "SetPMPulsePeriodPct", 0x4118: ("SetLaserFPK", 8),
       0x1119: "SetLaserModDelay", 0x111A: "SetEnableLaser", 0x111B: "SetLaserEnableDelay",
       0x111C: "SetLaserEnableTimeout", 0x111D: "SetAxisDACConfig", 0x911F: ("WaitForIO", 12),
       0x1120: "SetLaserPipelineDelay", 0x1121: "SetMicrovectorDelay", 0x1122: "SetServoConfig",
       0x1134: "EnableParkPosition", 0x3135: ("LaserScribe", 8), 0xD136: ("LaserRegulation", 20),
       0x3137: ("SetMOTFDelayCompensation", 8), 0x012C: "SetPolyDelay", 0x012D: "SetVariPolyDelayFlag",
       0x012E: "SetJumpDelay", 0x012F: "SetVariJumpDelay", 0x0130: "SetMarkDelay", 0x0131: "SetPen",
       0x0132: "BeginPixels", 0x0133: "EndPixels", 0x0134: "JumpCircleStart", 0x0135: "JumpCircleEnd",
       0x0136: "StepMotor", 0x0137: "SetUnits", 0x0138: "SetXYCalFactor", 0x0139: "SetZCalFactor",
       0x013A: "SetOrigin", 0x013B: "SetMarkStepTime", 0x013C: "SetJumpStepTime", 0x013D: "SetVectorSpeedParams",
       0xABCA: ("Segment", 140), 0xABCB: ("Sequence", 6), 0xABCC: ("Run", 134), 0xABCD: ("Stop", 130),
       0xABCE: "StopAll", 0xABCF: ("Delete", 130), 0xABD0: "DeleteAll", 0xABD1: ("Using", 130),
       0xABD2: ("DisableSeg", 130), 0xABD3: ("EnableSeg", 130), 0xABD4: "StopSeq", 0x0E01: "Op_LaserOn",
       0x0E02: "Op_LaserOff", 0x0E03: "Op_External_Start", 0x0E04: "Op_FlexLaser_On",
       0x0E05: "Op_Trigger_Measurement_Start", 0x0E06: "Op_DisableMOTF", 0x0E07: "Op_SetMatrix", 0x0E08: "Op_Loop_End",
       0x0E09: "Op_SetEndOfList", 0x0E0A: "Op_StartList_1", 0x0E0B: "Op_Set_Displacement", 0x0E0C: "Op_StepXSize",
       0x0E0D: "Op_StepYSize", 0x0E0E: "Op_Enable_OptoRef", 0x0E0F: "Op_EnableMOTF_Rel_Ex"}
# Variable-length commands: words after the opcode, from the leading count words (None: not decodable).
LISTS = {0x1401: ("OutputDrawList", lambda w: 1 + 4 * w[0]),
         0x5402: ("JumpListAbs2D", lambda w: 3 + 2 * (w[1] | w[2] << 16)),
         0x5404: ("MarkListAbs2D", lambda w: 3 + 2 * (w[1] | w[2] << 16)),
         0x5403: ("JumpListAbs3D", lambda w: 3 + 4 * (w[1] | w[2] << 16)),
         0x5405: ("MarkListAbs3D", lambda w: 3 + 4 * (w[1] | w[2] << 16)),
         0xD107: ("RasterLine", lambda w: 9 + 2 * (w[7] | w[8] << 16)),
         0x4144: ("JumpAndFireList", None), 0x1105: ("SetWobble", None)}

log_file = None
log_lock = threading.Lock()


def log(channel, text):
    line = "%s [%s] %s" % (time.strftime("%H:%M:%S"), channel, text)
    with log_lock:
        print(line, flush=True)
        if log_file:
            log_file.write(line + "\n")
            log_file.flush()


def packet(opcode, data):
    return HEADER.pack(b"LECt", socket.inet_aton(HOST), socket.inet_aton(HOST), opcode, len(data)) + data


def read_packet(sock):
    """Returns (opcode, data) or None when the peer closed."""
    head = recv_exact(sock, HEADER.size)
    if head is None:
        return None
    tag, _, _, opcode, size = HEADER.unpack(head)
    data = recv_exact(sock, size) if size else b""
    if tag != b"LECt":
        log("?", "bad packet tag %r" % tag)
    return None if data is None else (opcode, data)


def recv_exact(sock, n):
    buf = b""
    while len(buf) < n:
        chunk = sock.recv(n - len(buf))
        if not chunk:
            return None
        buf += chunk
    return buf


def decode_job(data):
    """Walks AtJob bytes (u16 opcode, then u16 params up to the command's size) -> [(opcode, params, text)]."""
    cmds, pos = [], 0
    while pos + 2 <= len(data):
        op = struct.unpack_from("<H", data, pos)[0]
        entry = OPS.get(op, "0x%04X" % op)
        name, size = entry if isinstance(entry, tuple) else (entry, 4)
        if op in LISTS:
            name, words = LISTS[op]
            head = struct.unpack_from("<%dh" % min(9, (len(data) - pos - 2) // 2), data, pos + 2)
            if words is None or len(head) < (9 if op == 0xD107 else 3):
                cmds.append((op, (), "%s ... (%d bytes not decoded)" % (name, len(data) - pos)))
                break
            size = 2 + 2 * words([h & 0xFFFF for h in head])
        params = struct.unpack_from("<%dh" % (max(0, min(size, len(data) - pos) - 2) // 2), data, pos + 2)
        if size >= 130 and op not in LISTS:
            text = "%s(%r)" % (name, data[pos + 2:pos + 130].split(b"\0")[0].decode("ascii", "replace"))
        else:
            p = list(params)
            while len(p) > 2 and p[-1] == 0:
                p.pop()
            text = "%s(%s)" % (name, ",".join(map(str, p)))
        cmds.append((op, params, text))
        pos += size
    return cmds


def job_text(cmds):
    counts = {}
    for c in cmds:
        name = c[2].split("(")[0].split(" ")[0]
        counts[name] = counts.get(name, 0) + 1
    shown = " ".join(c[2] for c in cmds[:40]) + (" ... %d more" % (len(cmds) - 40) if len(cmds) > 40 else "")
    return "%s | %s" % (shown, ", ".join("%s x%d" % kv for kv in counts.items()))


class Board:
    """The board's state: registers, connected event channels, keep-alive policy."""

    def __init__(self, alive_replies, alive_bytes):
        self.lock = threading.Lock()
        self.regs = [0] * REG_COUNT
        self.regs[1] = 0x00010200              # FpgaConfig / AuxIO_ID, any fixed value
        self.outputs = self.interlocks = self.power = self.laser_power = self.inputs = self.aux_inputs = 0
        self.events = []
        self.alive_replies = alive_replies
        self.alive_bytes = alive_bytes
        self.alive_count = 0

    def update_registers(self):
        r = self.regs
        r[REG_POWER] = self.laser_power & 0xFFFF
        r[REG_DIO] = self.inputs & 0xF | (self.interlocks & 0xF) << 6 | (self.outputs & 0xF) << 10 | (self.power & 1) << 14
        r[REG_AUX] = (self.outputs & 0xFFFF) << 16 | self.aux_inputs & 0xFFFF

    def send_events(self, *events, extra=b""):
        """events: (high, low) pairs; extra bytes follow the last event (register values)."""
        data = b"".join(struct.pack("<II", h, l) for h, l in events) + extra
        with self.lock:
            for s in list(self.events):
                try:
                    s.sendall(packet(EVENT_PACKET, data))
                except OSError:
                    self.events.remove(s)
        log("P+2 event", " ".join("0x%08X/%d" % e for e in events) + (" +%d bytes" % len(extra) if extra else ""))

    def send_registers(self, selector=0):
        with self.lock:
            self.update_registers()
            values = struct.pack("<%dI" % REG_COUNT, *self.regs)
        self.send_events(((selector & 0xFFFF) << 16 | EV_REGISTERS, REG_COUNT), extra=values)

    def run_job(self, data):
        cmds = decode_job(data)
        log("P stream", "job: " + job_text(cmds))
        self.send_events((EV_BEGIN_JOB, 0))
        for op, p, _ in cmds:
            with self.lock:
                if op == 0x400C and p:                     # WriteDigital: outputs word
                    self.outputs = p[0] & 0xFFFF
                elif op == 0x1102 and p:                   # SetLaserPower
                    self.laser_power = p[0] & 0xFFFF
                elif op in (0x0014, 0x0015):               # LaserSignalOn / LaserSignalOff
                    self.power = int(op == 0x0014)
        self.send_events((EV_END_JOB, len(cmds)))

    def priority(self, channel, data, sock):
        """Handles a priority message; sock gets the ack of an Internal abort (None: no ack)."""
        if len(data) < 4:
            log(channel, "short priority message %s" % data.hex())
            return
        pid = struct.unpack_from("<i", data)[0]
        words = struct.unpack_from("<%dI" % ((len(data) - 4) // 4), data, 4)
        name = PRIORITY.get(pid, str(pid))
        if pid == 1111:
            reason = words[0] if words else -1
            log(channel, "Abort reason=%s" % ABORT_REASONS.get(reason, reason))
            if sock is not None and reason == ABORT_INTERNAL:
                sock.sendall(struct.pack("<I", 0))
            if sock is not None and reason != 1:
                self.send_events((ABORT_COMPLETE << 16 | EV_INTERLOCKS, 0))
        elif pid == 1115:
            log(channel, "Update " + " ".join(self.update_files(data)))
        elif pid == 1118:
            log(channel, "GetRegisters selector=%d" % (words[0] if words else -1))
            if sock is not None:
                self.send_registers(words[0] if words else 0)
        else:
            log(channel, "%s %s" % (name, " ".join("0x%X" % w for w in words)))

    def open_interlock(self, n):
        with self.lock:
            self.interlocks |= 1 << n - 1
        self.send_events((EV_INTERLOCK, 1 << n - 1))

    def set_input(self, n, on):
        """Input n as Strike numbers them: interlock bits 0-3, AuxIO inputs 0-4, DIO input 0."""
        field, bit = ("interlocks", n) if n < 4 else ("aux_inputs", n - 4) if n < 9 else ("inputs", 0)
        with self.lock:
            setattr(self, field, getattr(self, field) & ~(1 << bit) | on << bit)
        log("board", "input %d = %d" % (n, on))

    def update_files(self, data):
        """AtUpdate: id, u32 info length + info, then u32 length + name for each file (in /Disk/LEC/Config)."""
        pos, names = 4, []
        while pos + 4 <= len(data):
            n = struct.unpack_from("<I", data, pos)[0]
            names.append(data[pos + 4:pos + 4 + n].decode("ascii", "replace"))
            pos += 4 + n
        info, files = names[0] if names else "", names[1:]
        out = ["info=%r" % info] if info else []
        for f in files:
            path = os.path.join(FTP_ROOT, FOLDERS[0], f) if FTP_ROOT else ""
            out.append("%s (%s)" % (f, "%d bytes" % os.path.getsize(path) if path and os.path.isfile(path)
                                    else "not in /Disk/LEC/Config"))
        return out


class Channel(socketserver.BaseRequestHandler):
    name = ""

    def handle(self):
        log(self.name, "connected from %s:%d" % self.client_address)
        try:
            while True:
                pkt = read_packet(self.request)
                if pkt is None:
                    break
                self.packet(*pkt)
        except OSError as e:
            log(self.name, "socket error %s" % e)
        log(self.name, "closed")

    def packet(self, opcode, data):
        log(self.name, "opcode=0x%08X size=%d%s" % (opcode, len(data), " data=" + data.hex() if len(data) <= 32 else ""))


class Stream(Channel):
    name = "P stream"

    def packet(self, opcode, data):
        super().packet(opcode, data)
        if opcode & ~WAIT_FOR_ACK == ACTION_DATA:
            BOARD.priority(self.name + " mirror", data, None)
        else:
            BOARD.run_job(data)
        if opcode & WAIT_FOR_ACK:
            self.request.sendall(struct.pack("<I", 0))


class Priority(Channel):
    name = "P+1 priority"

    def packet(self, opcode, data):
        super().packet(opcode, data)
        BOARD.priority(self.name, data, self.request)


class Events(Channel):
    name = "P+2 event"

    def handle(self):
        # A session that stopped reading must not block the board: sends give up after 5 s.
        self.request.setsockopt(socket.SOL_SOCKET, socket.SO_SNDTIMEO, struct.pack("ll", 5, 0))
        with BOARD.lock:
            BOARD.events.append(self.request)
        super().handle()
        with BOARD.lock:
            if self.request in BOARD.events:
                BOARD.events.remove(self.request)


class Alive(Channel):
    name = "P+3 alive"

    def packet(self, opcode, data):
        words = struct.unpack_from("<%dI" % (len(data) // 4), data)
        BOARD.alive_count += 1
        answer = BOARD.alive_replies < 0 or BOARD.alive_count <= BOARD.alive_replies
        log(self.name, "opcode=0x%08X size=%d %s%s" % (opcode, len(data), " ".join(map(str, words)),
                                                      "" if answer else " (not answered)"))
        if answer:
            self.request.sendall(bytes(BOARD.alive_bytes))


class Server(socketserver.ThreadingTCPServer):
    allow_reuse_address = True
    daemon_threads = True


def start_ftp(port, root):
    from pyftpdlib.authorizers import DummyAuthorizer
    from pyftpdlib.handlers import FTPHandler
    from pyftpdlib.servers import FTPServer

    class Handler(FTPHandler):
        def log_cmd(self, cmd, arg, respcode, respstr):
            if cmd in ("DELE", "RNFR", "RNTO", "MKD", "RMD"):
                log("FTP", "%s %s -> %s" % (cmd, self.fs.fs2ftp(arg), respcode))

        def log_transfer(self, cmd, filename, receive, completed, elapsed, bytes):
            log("FTP", "%s %s %d bytes%s" % (cmd, self.fs.fs2ftp(filename), bytes, "" if completed else " (incomplete)"))

    logging.getLogger("pyftpdlib").addHandler(logging.NullHandler())
    logging.getLogger("pyftpdlib").setLevel(logging.WARNING)
    auth = DummyAuthorizer()
    auth.add_user(FTP_USER, FTP_PASSWORD, root, perm="elradfmwMT")
    Handler.authorizer = auth
    server = FTPServer((HOST, port), Handler)
    threading.Thread(target=server.serve_forever, kwargs={"handle_exit": False}, daemon=True).start()
    return server


def read_console():
    for line in sys.stdin:
        word = line.split()
        if len(word) == 2 and word[0] == "interlock" and word[1] in ("1", "2", "3", "4"):
            BOARD.open_interlock(int(word[1]))
        elif len(word) == 3 and word[0] == "input" and word[1] in tuple("0123456789") and word[2] in ("0", "1"):
            BOARD.set_input(int(word[1]), int(word[2]))


def main():
    global BOARD, FTP_ROOT, log_file
    ap = argparse.ArgumentParser(description="EC-1000 board stand-in on 127.0.0.1")
    ap.add_argument("--port", type=int, default=int(os.environ.get("EC1000_PORT", 14443)))
    ap.add_argument("--ftp-port", type=int, default=int(os.environ.get("EC1000_FTP_PORT", 21)))
    ap.add_argument("--ftp-root", help="folder served by FTP (default: a new temporary folder)")
    ap.add_argument("--log", help="also append the log to this file")
    ap.add_argument("--alive-replies", type=int, default=-1)
    ap.add_argument("--alive-bytes", type=int, default=4)
    args = ap.parse_args()
    if args.log:
        log_file = open(args.log, "a")
    BOARD = Board(args.alive_replies, args.alive_bytes)
    servers = []
    for offset, handler in enumerate((Stream, Priority, Events, Alive)):
        servers.append(Server((HOST, args.port + offset), handler))
        threading.Thread(target=servers[-1].serve_forever, daemon=True).start()
    FTP_ROOT = None
    if args.ftp_port:
        FTP_ROOT = args.ftp_root or tempfile.mkdtemp(prefix="ec1000-")
        for f in FOLDERS:
            os.makedirs(os.path.join(FTP_ROOT, f), exist_ok=True)
        try:
            start_ftp(args.ftp_port, FTP_ROOT)
        except OSError as e:
            log("board", "cannot serve FTP on port %d: %s" % (args.ftp_port, e))
            raise SystemExit(1)
    if not sys.stdin.isatty():
        threading.Thread(target=read_console, daemon=True).start()
    log("board", "listening on %s ports %d-%d%s" % (HOST, args.port, args.port + 3,
        ", FTP port %d serving %s" % (args.ftp_port, FTP_ROOT) if FTP_ROOT else ", no FTP"))
    done = threading.Event()
    signal.signal(signal.SIGTERM, lambda *a: done.set())
    signal.signal(signal.SIGINT, lambda *a: done.set())
    while not done.wait(1):
        pass
    for s in servers:
        s.server_close()
    if FTP_ROOT and not args.ftp_root:
        shutil.rmtree(FTP_ROOT, ignore_errors=True)
    log("board", "stopped")


BOARD, FTP_ROOT = None, None
if __name__ == "__main__":
    main()
