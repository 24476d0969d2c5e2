/*
 * Implements ZMODEM framing for send and receive subclasses: it writes binary and hex headers and
 * data subpackets with ZDLE escaping and CRC-16 or CRC-32. It reads them back through a 1024-byte
 * local buffer that drops flow-control bytes and detects cancel sequences. Outgoing bytes go
 * straight to the connection unless a write-cache depth counter is above zero. In that case they
 * gather in a MemoryStream and leave as one write when the outermost cache level ends; WriteCache
 * wraps this pair for a using block. ReadHeader finds the pad/ZDLE lead-in and dispatches on the
 * format byte to the binary or hex header reader. ZModemHeader holds the five header bytes: a
 * type, then either four flag bytes or a little-endian 32-bit position.
 */
using System;
using System.IO;
using CommStudio.Comm;
using System.Windows.Forms;

namespace TransferStudio
{
    abstract class TransferProtocolZModemBase : TransferProtocolBase
    {
        protected const byte CANFDX = 0x01;
        protected const byte CANOVIO = 0x02;
        protected const byte CANBRK = 0x04;
        protected const byte CANRLE = 0x08;
        protected const byte CANLZW = 0x10;
        protected const byte CANFC32 = 0x20;
        protected const byte ESCCTL = 0x40;
        protected const byte ESC8 = 0x80;

        /// <summary>
        /// Budget of unexpected bytes ReadHeader will skip, shared by its lead-in search and its
        /// format-byte search, before it throws.
        /// </summary>
        protected const int maximumGarbageCount = 8192;

        protected const byte ESCAPEDLF = 0x8A;

        protected const byte ZPAD = 0x2A;
        protected const byte ZDLE = 0x18;
        protected const byte ZDLEE = 0x58;
        protected const byte ZBIN = 0x41;
        protected const byte ZHEX = 0x42;
        protected const byte ZBIN32 = 0x43;
        protected const byte LF = 0x0A;
        protected const byte CR = 0x0D;
        protected const byte BACK = 0x08;
        protected const byte XON = 0x11;
        protected const byte XOFF = 0x19;
        protected const int ERROR = -1;
        protected const byte CAN = 0x18;
        protected const byte ZCRCE = 0x68;
        protected const byte ZCRCG = 0x69;
        protected const byte ZCRCQ = 0x6A;
        protected const byte ZCRCW = 0x6B;
        protected const byte ZRUB0 = 0x6C;
        protected const byte ZRUB1 = 0x6D;
        /// <summary>
        /// Lies above the byte range, so results flagged with it (frame ends, GOTCAN) can't be
        /// mistaken for data bytes 0-255 or for ERROR; for example GOTCRCE is 0x100 | 0x68 = 0x168.
        /// </summary>
        protected const int GOTOR = 0x100;
        protected const int GOTCRCE = GOTOR | ZCRCE;
        protected const int GOTCRCG = GOTOR | ZCRCG;
        protected const int GOTCRCQ = GOTOR | ZCRCQ;
        protected const int GOTCRCW = GOTOR | ZCRCW;
        protected const int GOTCAN = GOTOR | CAN;
        protected const byte ZCBIN = 1;
        protected const byte ZCNL = 2;
        protected const byte ZCRESUM = 3;
        protected const byte ZMNEW = 1;
        protected const byte ZMCRC = 2;
        protected const byte ZMAPND = 3;
        protected const byte ZMCLOB = 4;
        protected const byte ZMSPARS = 5;
        protected const byte ZMDIFF = 6;
        protected const byte ZMPROT = 7;
        protected const byte ZTLZW = 1;
        protected const byte ZTCRYPT = 2;
        protected const byte ZTRLE = 3;
        private const byte ZCACK1 = 1;

        /// <summary>
        /// Number of NUL bytes written before each ZDATA binary header; other header types get
        /// none.
        /// </summary>
        protected int znulls;
        /// <summary>
        /// Chooses ZBIN32 or ZBIN for outgoing binary headers and is the default CRC choice for
        /// data subpackets.
        /// </summary>
        protected bool writeCrc32;
        /// <summary>
        /// Set by the last binary header read successfully; a hex header clears it.
        /// </summary>
        protected bool receivedCrc32;

        /// <summary>
        /// The byte last put on the wire by WriteEncoded, after any escaping, used to decide
        /// whether a following CR must be escaped.
        /// </summary>
        protected byte lastSent;

        protected MemoryStream writeCache = new MemoryStream(4096);
        /// <summary>
        /// Nesting depth of BeginWriteCache calls; while above zero, every Write overload buffers
        /// instead of sending.
        /// </summary>
        protected int writeCacheCounter;

        protected bool encodeAllControlCharacters = false;

        /// <summary>
        /// Local read-ahead. Bytes between readBufferPosition and readBufferLength are served
        /// before the connection is touched, so PeekByte, ReadRaw, WaitForInput and IsDataAvailable
        /// all check it first.
        /// </summary>
        byte[] readBuffer = new byte[1024];
        int readBufferLength;
        int readBufferPosition;

        public TransferProtocolZModemBase(Transfer2 Transfer, TransferProtocol protocol)
            : base(Transfer)
        {
        }

        public override bool IsBatchProtocol()
        {
            return true;
        }

        #region Debug Log
        protected void DebugLog(string text, object parameter)
        {
        }
        #endregion Debug Log

        #region 出力キャッシュ モード管理
        /// <summary>
        /// Nesting is allowed; only the outermost call clears the cache, so bytes buffered at an
        /// outer level are kept when an inner level begins.
        /// </summary>
        internal void BeginWriteCache()
        {
            if (writeCacheCounter == 0)
            {
                writeCache.SetLength(0);
            }
            writeCacheCounter++;
        }

        /// <summary>
        /// Each call must pair with one BeginWriteCache; when the depth returns to zero the whole
        /// buffer goes out in a single connection write and is then cleared.
        /// </summary>
        internal void EndWriteCache()
        {
            writeCacheCounter--;
            if (writeCacheCounter == 0)
            {
                byte[] bytes = writeCache.ToArray();
                connection.Write(bytes, 0, bytes.Length, key);
                writeCache.SetLength(0);
            }
        }
        #endregion キャッシュ モード管理

        #region 書き出しルーチン
        protected void Write(ZModemHeaderType t)
        {
            Write((byte)t);
        }

        protected void Write(byte b)
        {
            if (writeCacheCounter > 0)
            {
                writeCache.WriteByte(b);
                return;
            }
            connection.Write(b, key);
        }

        protected void Write(byte[] bytes)
        {
            if (writeCacheCounter > 0)
            {
                writeCache.Write(bytes, 0, bytes.Length);
                return;
            }
            connection.Write(bytes, 0, bytes.Length, key);
        }

        /// <summary>
        /// Escapes a byte as ZDLE followed by the byte XOR 0x40. ZDLE itself (0x18) is always
        /// escaped, giving ZDLE 0x58. So are 0x10, 0x11, 0x13 and their high-bit forms; for example
        /// 0x11 goes out as ZDLE 0x51.
        /// </summary>
        protected void WriteEncoded(byte b)
        {
            switch (b)
            {
                case ZDLE:
                    Write(ZDLE);
                    b ^= 0x40;
                    Write(b);
                    lastSent = b;
                    break;
                case 0x0D:
                case 0x8D:
                    // CR, with or without the high bit, is escaped only when all control
                    // characters are escaped or when the previous byte sent had 0x40 ('@') in its
                    // low seven bits.
                    if (encodeAllControlCharacters || ((lastSent & 0x7f) == 0x40))
                    {
                        Write(ZDLE);
                        b ^= 0x40;
                    }
                    lastSent = b;
                    Write(b);
                    break;
                case 0x10:
                case 0x11:
                case 0x13:
                case 0x90:
                case 0x91:
                case 0x93:
                    Write(ZDLE);
                    b ^= 0x40;
                    lastSent = b;
                    Write(b);
                    break;
                default:
                    // With full control escaping, any byte whose 0x60 bits are clear (0x00-0x1F,
                    // 0x80-0x9F) is escaped; for example 0x01 becomes ZDLE 0x41.
                    if (encodeAllControlCharacters && ((b & 0x60) == 0))
                    {
                        Write(ZDLE);
                        b ^= 0x40;
                    }
                    lastSent = b;
                    Write(b);
                    break;
            }
        }

        /// <summary>
        /// High byte first, matching the big-endian CRC-16 the readers expect; 0x1234 goes out as
        /// 0x12 then 0x34, each escaped as needed.
        /// </summary>
        protected void WriteEncoded(short n)
        {
            WriteEncoded((byte)((n >> 8) & 0xff));
            WriteEncoded((byte)((n) & 0xff));
        }

        /// <summary>
        /// Low byte first, the order ReadBinaryHeader32 reassembles; 0x11223344 goes out as 0x44,
        /// 0x33, 0x22, 0x11.
        /// </summary>
        protected void WriteEncoded(uint n)
        {
            WriteEncoded((byte)((n) & 0xff));
            WriteEncoded((byte)((n >> 8) & 0xff));
            WriteEncoded((byte)((n >> 16) & 0xff));
            WriteEncoded((byte)((n >> 24) & 0xff));
        }

        protected void WriteEncoded(byte[] bytes, int offset, int count)
        {
            for (int i = 0; i < count; i++)
            {
                WriteEncoded(bytes[offset + i]);
            }
        }

        /// <summary>
        /// Binary header layout: optional NUL padding, ZPAD ZDLE and the format byte, the five
        /// escaped header bytes, then their escaped CRC.
        /// </summary>
        protected void Write(ZModemHeader header)
        {
            if (header.Type == ZModemHeaderType.ZDATA)
            {
                for (int i = 0; i < znulls; i++)
                {
                    Write((byte)0);
                }
            }
            if (writeCrc32)
            {
                Write(new byte[] { ZPAD, ZDLE, ZBIN32 });
                WriteEncoded(header.Bytes, 0, header.Bytes.Length);
                WriteEncoded(Crc32.QuickValue(header.Bytes, 0, header.Bytes.Length));
            }
            else
            {
                Write(new byte[] { ZPAD, ZDLE, ZBIN });
                WriteEncoded(header.Bytes, 0, header.Bytes.Length);
                WriteEncoded(newCrc16.Crc(header.Bytes, 0, header.Bytes.Length));
            }
            // A ZDATA header is left unflushed because its data subpacket follows at once; every
            // other header type is flushed at once.
            if (header.Type != ZModemHeaderType.ZDATA)
            {
                WriteFlush();
            }
        }

        /// <summary>
        /// Uses the current writeCrc32 setting; the five-argument overload lets a caller choose the
        /// CRC per packet.
        /// </summary>
        protected void Write(byte[] bytes, int start, int count, byte frameTerminator)
        {
            Write(bytes, start, count, frameTerminator, writeCrc32);
        }

        /// <summary>
        /// Writes a data subpacket: escaped data, then ZDLE and the unescaped terminator, then a
        /// CRC that covers the data and the terminator byte. A ZCRCW packet gets an extra XON after
        /// the CRC, and every packet is flushed.
        /// </summary>
        protected void Write(byte[] bytes, int start, int count, byte frameTerminator, bool useCrc32)
        {
            WriteEncoded(bytes, start, count);
            Write(ZDLE);
            Write(frameTerminator);
            if (useCrc32)
            {
                Crc32 crc32 = new Crc32();
                crc32.Update(bytes, start, count);
                crc32.Update(frameTerminator);
                WriteEncoded(crc32.Value);
            }
            else
            {
                short crc = newCrc16.Crc(bytes, start, count);
                crc = newCrc16.Crc(frameTerminator, crc);
                WriteEncoded(crc);
            }

            if (frameTerminator == ZCRCW)
            {
                Write(XON);
            }

            WriteFlush();
        }

        protected void WriteFlush()
        {
            connection.Flush(false);
        }

        /// <summary>
        /// Lower-case hex, high nibble first; 0x3C becomes '3' then 'c', the only digit forms
        /// ReadHex accepts.
        /// </summary>
        protected void WriteHex(byte b)
        {
            byte[] hexTable = new byte[] { 
                (byte)'0', (byte)'1', (byte)'2', (byte)'3', 
                (byte)'4', (byte)'5', (byte)'6', (byte)'7', 
                (byte)'8', (byte)'9', (byte)'a', (byte)'b', 
                (byte)'c', (byte)'d', (byte)'e', (byte)'f' };
            Write(hexTable[(b >> 4) & 0x0f]);
            Write(hexTable[(b) & 0x0f]);
        }

        protected void WriteHex(short n)
        {
            WriteHex((byte)((n >> 8) & 0xff));
            WriteHex((byte)((n) & 0xff));
        }

        protected void WriteHex(byte[] bytes)
        {
            for (int i = 0; i < bytes.Length; i++)
            {
                WriteHex(bytes[i]);
            }
        }

        /// <summary>
        /// Hex header: ZPAD ZPAD ZDLE ZHEX, ten hex digits for the five bytes, four for the CRC-16,
        /// then CR and 0x8A (LF with the high bit set). XON follows except after ZFIN and ZACK; no
        /// flush is done here.
        /// </summary>
        protected void WriteHex(ZModemHeader header)
        {
            short crc = newCrc16.Crc(header.Bytes, 0, header.Bytes.Length);

            Write(new byte[] { ZPAD, ZPAD, ZDLE, ZHEX });
            WriteHex(header.Bytes);
            WriteHex(crc);
            Write(CR);
            Write(ESCAPEDLF);
            if ((header.Type != ZModemHeaderType.ZFIN) && (header.Type != ZModemHeaderType.ZACK))
            {
                Write(XON);
            }
        }
        #endregion 書き出しルーチン



        #region 読み込みルーチン
        /// <summary>
        /// True if buffered bytes remain or the connection reports bytes available; it never waits.
        /// </summary>
        protected bool IsDataAvailable
        {
            get
            {
                if (readBufferPosition < readBufferLength)
                {
                    return true;
                }
                return connection.Available > 0;
            }
        }

        /// <summary>
        /// Throws before any other check if cancellation was requested. Buffered bytes count toward
        /// the request and only the shortfall is asked of the connection; with 2 buffered and count
        /// 5 it waits for 3.
        /// </summary>
        protected bool WaitForInput(int count)
        {
            if (cancel)
            {
                throw new TransferLocalCanceledException();
            }
            if (readBufferLength - readBufferPosition >= count)
            {
                return true;
            }
            return connection.WaitForInput(count - (readBufferLength - readBufferPosition));
        }

        /// <summary>
        /// Returns the next byte without consuming it, from the local buffer if any remain,
        /// otherwise from the connection.
        /// </summary>
        protected int PeekByte()
        {
            if (readBufferPosition < readBufferLength)
            {
                return readBuffer[readBufferPosition];
            }
            return connection.Peek(key);
        }

        /// <summary>
        /// When the buffer is empty it refills it with up to 1024 bytes already available. If none
        /// were, it falls back to a single-byte connection read, whose -1 ReadByte treats as a
        /// timeout.
        /// </summary>
        protected int ReadRaw()
        {
            if (readBufferPosition < readBufferLength)
            {
                return readBuffer[readBufferPosition++];
            }
                       
            int len = Math.Min(connection.Available, readBuffer.Length);
            readBufferLength = connection.Read(readBuffer, 0, len, key);

            readBufferPosition = 0;
            if (readBufferPosition < readBufferLength)
            {
                return readBuffer[readBufferPosition++];
            }
            int i;
            i = connection.Read(key);

            return i;
        }

        /// <summary>
        /// Drops XON bytes (0x11, 0x91). A single CAN is returned as data, since it is also ZDLE.
        /// CAN CAN followed by anything else is discarded and reading goes on; three CANs in a row
        /// throw TransferRemoteCanceledException.
        /// </summary>
        protected byte ReadByte()
        {
            while (true)
            {
                int n = ReadRaw();
                switch (n)
                {
                    case -1:
                        // タイムアウトのとき-1         
                        throw new ZModemReadTimeOutException();
                    case 0x11:
                    case 0x91:
                        continue;
                    case CAN:                  
                        // Check for a second CAN
                        WaitForInput(1);
                        if (PeekByte() != CAN)
                        {
                            return CAN;
                        }
                        ReadRaw();
                        WaitForInput(1);
                        if (PeekByte() != CAN)
                        {
                            continue;
                        }
                        ReadRaw();
                        throw new TransferRemoteCanceledException();
                    default:                       
                        return (byte)n;
                }
            }
        }

        /// <summary>
        /// Strips the high bit, so the hex digits and format bytes are still recognised if the line
        /// sets parity.
        /// </summary>
        protected byte ReadByte7()
        {
            return (byte)(ReadByte() & 0x7F);
        }

        /// <summary>
        /// Parses two lower-case hex digits into 0-255 and returns -1 on any other character;
        /// '3','c' gives 3*16 + 12 = 60 (0x3C).
        /// </summary>
        protected int ReadHex()
        {
            int n;
            byte b = ReadByte7();
            if ((b >= 0x30) && (b <= 0x39))
            {
                n = b - 48;
            }
            else if ((b >= 0x61) && (b <= 0x66))
            {
                n = b - 97 + 10;
            }
            else
            {
                return -1;
            }
            n = (n << 4);
            b = ReadByte7();
            if ((b >= 0x30) && (b <= 0x39))
            {
                n |= b - 48;
            }
            else if ((b >= 0x61) && (b <= 0x66))
            {
                n |= b - 97 + 10;
            }
            else
            {
                return -1;
            }
            return n;
        }

        /// <summary>
        /// Flushes pending output, then reads one possibly escaped byte. Bytes with either 0x60 bit
        /// set return at once; 0x11 and 0x13 are skipped and ZDLE enters the escape loop. Other
        /// control bytes are returned unless all control characters are escaped, in which case they
        /// are skipped.
        /// </summary>
        internal int NewReadEncoded()
        {
            WriteFlush();
            int i;
            while (true)
            {
                byte b = ReadByte();
                i = b;

                if ((b & 0x60) != 0)
                    return i;
                if (i == 0x11 || i == 0x13)
                {
                    // 擬似コードで連続
                    continue;
                }
                if (i == ZDLE)
                {
                    // ZDLEのような動き
                    break;
                }

                if (!encodeAllControlCharacters || (b & 0x60) != 0)
                {
                    // 通常のもの
                    return i;
                }
            }

            // Up to three ZDLE bytes after the first are read past before the escaped byte is
            // judged. Frame-end codes return GOTOR|code, CAN returns GOTCAN, ZRUB0/ZRUB1 give
            // 0x7F/0xFF, and XON/XOFF forms are skipped.
            while (true)
            {
                i = ReadByte();

                if (i == ZDLE)
                {
                    // 2回目のZDLEチェック
                    i = ReadByte();
                }

                if (i == ZDLE)
                {
                    // 3回目
                    i = ReadByte();
                }
                if (i == ZDLE)
                {
                    // 4回目
                    i = ReadByte();
                }

                switch (i)
                {
                    case 0x11:
                    case 0x13:
                        continue;
                    case CAN:
                        // ZDLEのとき
                        return GOTCAN;
                    case ZCRCE:
                    case ZCRCG:
                    case ZCRCQ:
                    case ZCRCW:
                        return GOTOR | i;
                    case ZRUB0:
                        return 0x7F;
                    case ZRUB1:
                        return 0xFF;
                    case 0x93:
                    case 0x91:
                        continue;
                }

                if (!encodeAllControlCharacters || (i & 0x60) != 0)
                {
                    break;
                }
            }
            // A byte with 0x40 set and 0x20 clear is unescaped by XOR 0x40, so ZDLE 0x51 gives
            // 0x11; any other escaped value gives -1.
            if ((i & 0x60) == 0x40)
            {
                // デコードしたバイトにして返す。
                return i ^ 0x40;
            }            
            return -1;
        }

        /// <summary>
        /// Decoder used by the binary header readers. It does not flush output, and a non-ZDLE
        /// control byte comes back unchanged.
        /// </summary>
        protected int ReadEncoded()
        {
            byte n = ReadByte();
            if ((n & 0x60) != 0) return n;

            if (n == ZDLE)
            {
                n = ReadByte();

                switch (n)
                {
                    case ZDLE:
                        return GOTCAN;
                    case ZCRCE:
                    case ZCRCG:
                    case ZCRCQ:
                    case ZCRCW:                        
                        return GOTOR | n;
                    case ZRUB0:
                        return 0x7F;
                    case ZRUB1:
                        return 0xFF;
                    default:
                        // Same unescape rule as NewReadEncoded: ZDLE 0x58 gives 0x18, and a byte
                        // outside the 0x40 column gives -1.
                        if ((n & 0x60) == 0x40)
                        {
                            return n ^ 0x40;
                        }
                        else
                        {
                            return -1;
                        }
                }
            }
            else
            {
                return n;
            }
        }

        protected ZModemHeader ReadHeader()
        {
            // Headers get a longer 8000 read timeout than other reads, and the setting stays on
            // the connection afterwards.
            connection.ReadTimeOut = 8000;
            try
            {
                int garbageCount = maximumGarbageCount;

                // Flushes before waiting so anything still queued reaches the peer before a reply
                // is expected.
                WriteFlush();

                bool gotZPAD = false;
                // Lead-in search accepts ZPAD followed by ZDLE, or a bare ZDLE. So ZPAD ZPAD ZDLE
                // is matched on the second ZPAD; a ZPAD not followed by ZDLE is skipped without
                // cost, and any other byte uses one unit of garbageCount.
                while (!gotZPAD)
                {
                    // No byte arriving during the wait ends the search with null.
                    if (!WaitForInput(1))
                    {
                        // タイムオーバー
                        return null;
                    }
                    byte c = ReadByte();
                    switch (c)
                    {
                        case ZDLE:
                            gotZPAD = true;
                            break;
                        case ZPAD:
                            WaitForInput(1);
                            if (PeekByte() != ZDLE)
                            {
                                break;
                            }
                            c = ReadByte();
                            gotZPAD = true;
                            break;
                        default:
                            if (garbageCount-- <= 0)
                            {
                                throw new TransferException("Garbage count exceeded.");
                            }
                            break;
                    }
                }
                // A failed header parse returns null so a resend can be asked for; only junk
                // format bytes use up garbageCount.
                while (garbageCount > 0)
                {
                    ZModemHeader header = null;

                    // Only the three format bytes lead to a header reader; any other byte here
                    // uses one unit of the same garbageCount left over from the lead-in search.
                    byte c = ReadByte7();
                    switch (c)
                    {
                        case ZBIN:
                            header = ReadBinaryHeader16();
                            break;
                        case ZBIN32:
                            header = ReadBinaryHeader32();
                            break;
                        case ZHEX:
                            header = ReadHexHeader();
                            break;
                        default:
                            garbageCount--;
                            continue;
                    }
                    if (header != null)
                    {
                        return header;
                    }
                    return null;
                }
                throw new TransferException("Garbage count exceeded.");
            }
            catch (ZModemReadTimeOutException)
            {
                return null;
            }
        }

        /// <summary>
        /// Reads five decoded bytes, then a big-endian CRC-16. Any decoded value outside 0-255 (a
        /// frame end or -1) or a CRC mismatch gives null; on success the peer is marked as using
        /// CRC-16.
        /// </summary>
        protected ZModemHeader ReadBinaryHeader16()
        {
            byte[] headerBytes = new byte[5];
            for (int i = 0; i < 5; i++)
            {
                int b = ReadEncoded();
                if ((b >= 0x00) && (b <= 0xff))
                {
                    headerBytes[i] = (byte)b;
                }
                else
                {
                    return null;
                }
            }
            short crc16Expected = newCrc16.Crc(headerBytes, 0, headerBytes.Length);
            short crc16Actual = (short)((ReadEncoded() << 8) | ReadEncoded());
            if (crc16Actual != crc16Expected)
            {
                return null;
            }
            receivedCrc32 = false;
            return new ZModemHeader(headerBytes);
        }

        /// <summary>
        /// Like the 16-bit reader, but the trailer is four bytes, least significant first, compared
        /// with Crc32.QuickValue of the five header bytes.
        /// </summary>
        protected ZModemHeader ReadBinaryHeader32()
        {
            byte[] headerBytes = new byte[5];
            for (int i = 0; i < 5; i++)
            {
                int b = ReadEncoded();
                if ((b >= 0x00) && (b <= 0xff))
                {
                    headerBytes[i] = (byte)b;
                }
                else
                {
                    return null;
                }
            }
            uint crc32expected = Crc32.QuickValue(headerBytes, 0, headerBytes.Length);
            int crc32actual = 0;
            crc32actual |= (byte)ReadEncoded();
            crc32actual |= (((byte)ReadEncoded()) << 8);
            crc32actual |= (((byte)ReadEncoded()) << 16);
            crc32actual |= (((byte)ReadEncoded()) << 24);
            if (crc32actual != (int)crc32expected)
            {
                return null;
            }
            receivedCrc32 = true;
            return new ZModemHeader(headerBytes);
        }

        protected ZModemHeader ReadHexHeader()
        {
            byte[] headerBytes = new byte[5];
            for (int i = 0; i < 5; i++)
            {
                // Each header byte is two hex digits; a non-hex character ends the read with null.
                int b = ReadHex();
                if ((b >= 0x00) && (b <= 0xff))
                {
                    headerBytes[i] = (byte)b;
                }
                else
                {
                    return null;
                }
            }
            short crc16Expected = newCrc16.Crc(headerBytes, 0, headerBytes.Length);
            short crc16Actual = (short)((ReadHex() << 8) | ReadHex());
            if (crc16Actual != crc16Expected)
            {
                return null;
            }
            // Trailing CR and LF are consumed with the high bit ignored, so the 0x8A that WriteHex
            // sends also matches.
            if ((PeekByte() & 0x7F) == 0x0D) { ReadByte(); }
            if ((PeekByte() & 0x7F) == 0x0A) { ReadByte(); }
            receivedCrc32 = false;
            return new ZModemHeader(headerBytes);
        }
        #endregion 読み込みルーチン
    }

	partial class ZModemHeader
	{
		private byte[] data;

		public ZModemHeader(ZModemHeaderType type)
		{
			data = new byte[5];
			data[0] = (byte)type;
		}

		/// <summary>
		/// Position goes into bytes 1-4 least significant first, low 32 bits only; 0x00012345 is
		/// stored as 0x45, 0x23, 0x01, 0x00.
		/// </summary>
		public ZModemHeader(ZModemHeaderType type, long position) : this(type)
		{
			data[0] = (byte)type;
			data[1] = (byte)((position>>0)&0xff);
			data[2] = (byte)((position>>8)&0xff);
			data[3] = (byte)((position>>16)&0xff);
			data[4] = (byte)((position>>24)&0xff);
		}

		/// <summary>
		/// Wraps the given array itself; the header readers each pass a fresh five-byte array.
		/// </summary>
		public ZModemHeader(byte[] data)
		{
			this.data = data;
		}

		public byte[] Bytes
		{
			get { return data; }
		}

		public ZModemHeaderType Type
		{
			get { return (ZModemHeaderType)data[0]; }
		}

		public long Position
		{
			get
			{
				// Rebuilds the position from bytes 1-4, least significant first, mirroring the
				// position constructor.
				long position = (data[4]<<24) + (data[3]<<16) + (data[2]<<8) + data[1];
				return position;
			}
		}
		/// <summary>
		/// Flag3 through Flag0 are bytes 1 to 4, the same bytes that hold Position, so setting a
		/// flag changes the position read back.
		/// </summary>
		public byte Flag3
		{
			get { return data[1]; }
			set { data[1] = value; }
		}

		public byte Flag2
		{
			get { return data[2]; }
			set { data[2] = value; }
		}

		public byte Flag1
		{
			get { return data[3]; }
			set { data[3] = value; }
		}

		public byte Flag0
		{
			get { return data[4]; }
			set { data[4] = value; }
		}

	}

    public class TransferException : Exception
    {
        public TransferException(string message)
            :
            base(message)
        {
        }
    }

    /// <summary>
    /// Thrown by ReadByte when ReadRaw yields -1; ReadHeader catches it and returns null.
    /// </summary>
    class ZModemReadTimeOutException : TransferException
    {
        public ZModemReadTimeOutException()
            :
            base("Read timeout")
        {
        }
    }

    /// <summary>
    /// Begins a cache level on construction and ends it on Dispose. In a using block, everything
    /// written inside leaves as one connection write once the outermost level ends.
    /// </summary>
    class WriteCache : IDisposable
    {
        TransferProtocolZModemBase protocol;

        public WriteCache(TransferProtocolZModemBase protocol)
        {
            this.protocol = protocol;
            this.protocol.BeginWriteCache();
        }
        public void Dispose()
        {
            protocol.EndWriteCache();
        }
    }
}
