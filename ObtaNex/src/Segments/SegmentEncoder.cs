/*
 * Turns a sequence of message values into the data bit stream of a Micro QR Code symbol.
 * processMessage takes the values from a CodewordFilter and either encodes all of them as one
 * segment in the fixed mode sysMode or, in automatic mode, splits them into runs and picks a mode
 * per run with the scan methods. Each segment is written as a mode indicator, a character count
 * and the encoded data into one shared BitBuffer, with field widths looked up by version, and a
 * zero terminator ends the stream. getValues and getBitCount then read the result from that
 * buffer.
 */
namespace Segments
{
    class SegmentEncoder
    {
        /// <summary>
        /// Mode codes used by sysMode and currentMode; 4 is the mode handled by KanjiSegmentEncoder
        /// and has no named constant.
        /// </summary>
        private const int IFLAG_INIT = 0;
        private const int MODE_ALPHANUMERIC = 1;
        private const int MODE_BYTE = 2;
        private const int MODE_NUMERIC = 3;

        private const int MODE_AUTO = 0;

        /// <summary>
        /// Indexed by version 0 to 7: the width in bits of the mode indicator, so version 0 writes
        /// none and versions 5 to 7 write three.
        /// </summary>
        private int[] calculateTrueLength = { 0, 1, 1, 2, 2, 3, 3, 3 };
        /// <summary>
        /// Indexed by version: the width of the all-zero terminator written after the last segment.
        /// </summary>
        private int[] calculateVersionLength = { 3, 5, 5, 7, 7, 9, 9, 9 };

        /// <summary>
        /// Public settings read at each processMessage call: sysMode 0 means automatic and 1 to 4
        /// force one mode; version must stay within 0 to 7 or the table lookups throw.
        /// </summary>
        public int sysMode;
        public int version;

        private BitBuffer msgCWObj;
        private int[] msgValues;
        /// <summary>
        /// Mode the automatic scan is in; the scan methods change it as a side effect when they
        /// stop.
        /// </summary>
        private int currentMode;
        private Filtering.ControlFunctionManager ctrlFuncMgr;

        /// <summary>
        /// Constructor.
        /// </summary>
        public SegmentEncoder()
        {
            sysMode = MODE_AUTO;
            version = 1;
            msgCWObj = new BitBuffer();
            // init runs only here, so the buffer is not reset between processMessage calls and a
            // reused encoder appends to its earlier output.
            init();
        }

        // 初始化
        // 
        private void init()
        {
            this.msgCWObj.reset();
            this.msgValues = null;
            this.ctrlFuncMgr = null;
            switch (sysMode)
            {
                case MODE_ALPHANUMERIC:
                case MODE_BYTE:
                case MODE_NUMERIC:
                case 4:
                    this.currentMode = sysMode;
                    break;
                default:
                    this.currentMode = MODE_ALPHANUMERIC;
                    break;
            }
        }

        // Return the message codeword value.
        // 
        public int[] getValues()
        {
            // Packs the bits written so far into codeword values through the BitBuffer.
            return this.msgCWObj.buildCodewords();
        }

        // Number of bits written, the terminator included.
        public int getBitCount()
        {
            return this.msgCWObj.size();
        }

        // The message processing.
        // 
        public void processMessage(Filtering.CodewordFilter userInput)
        {
            this.msgValues = userInput.getValidMsgValSeq(true);
            // The control-function manager is kept for byte segments, which pass it to
            // ByteSegmentEncoder.
            this.ctrlFuncMgr = userInput.getCtrlFuncMgr();
            if (this.sysMode == MODE_AUTO) {
                // Automatic computation.
                this.processMessage(this.msgValues, 0, this.msgValues.Length, userInput);
            } else {
                // Semi-automatic computation.
                this.processMessage(this.msgValues, 0, this.msgValues.Length, this.sysMode, userInput);
            }
        }

        // Semi-automatic computation.
        // 
        private void processMessage(int[] msgValues, int start, int length, int sysMode, Filtering.CodewordFilter userInput)
        {
            // The whole range becomes one segment in the forced mode; a sysMode outside 1 to 4
            // writes no segment, but the terminator is still added.
            switch (sysMode)
            {
                case MODE_ALPHANUMERIC:
                    this.encodeAlphanumericSegment(msgValues, start, length, false);
                    break;
                case MODE_BYTE:
                    this.encodeByteSegment(msgValues, start, length, false);
                    break;
                case MODE_NUMERIC:
                    this.encodeNumericSegment(msgValues, start, length);
                    break;
                case 4:
                    this.encodeKanjiSegment(msgValues, start, length);
                    break;
            }
            // Terminator of calculateVersionLength[version] zero bits, e.g. 5 bits for version 1.
            this.msgCWObj.assign(0x0, calculateVersionLength[this.version]);
        }

        // Automatic computation.
        // 
        private void processMessage(int[] msgValues, int start, int length, Filtering.CodewordFilter userInput)
        {
            int remainingBytes = 0;
            // Every automatic pass starts in alphanumeric mode, whatever currentMode held before.
            this.currentMode = MODE_ALPHANUMERIC;
            // i advances by the length of each run. A run of 0 only changes the mode, and the next
            // pass rescans from the same position in the new mode.
            for (int i = 0; i < length; i += remainingBytes)
            {
                int pos = start + i;
                remainingBytes = 0;
                // Example: two values that are alphanumeric but not numeric, then 14 digits: the
                // alphanumeric scan stops at the first digit because a numeric run of 14 exceeds
                // 13, a 2-value alphanumeric segment is written, then the numeric scan takes all
                // 14 digits as a second segment.
                switch (this.currentMode)
                {
                    case MODE_ALPHANUMERIC:
                        // The four run scans compare pos against length and not start+length,
                        // which only agree when start is 0, as it always is in this class.
                        remainingBytes = this.scanAlphanumericRun(msgValues, pos, length);
                        if (remainingBytes > 0)
                        {
                            this.encodeAlphanumericSegment(msgValues, pos, remainingBytes, false);
                        }
                        break;
                    case MODE_BYTE:
                        remainingBytes = this.scanByteRun(msgValues, pos, length);
                        if (remainingBytes > 0)
                        {
                            this.encodeByteSegment(msgValues, pos, remainingBytes, false);
                        }
                        break;
                    case MODE_NUMERIC:
                        remainingBytes = this.scanNumericRun(msgValues, pos, length);
                        if (remainingBytes > 0)
                        {
                            this.encodeNumericSegment(msgValues, pos, remainingBytes);
                        }
                        break;
                    case 4:
                        remainingBytes = this.scanKanjiRun(msgValues, pos, length);
                        if (remainingBytes > 0)
                        {
                            this.encodeKanjiSegment(msgValues, pos, remainingBytes);
                        }
                        break;
                    default:
                        break;
                }
            }
            this.msgCWObj.assign(0x0, calculateVersionLength[this.version]);
        }

        private void encodeAlphanumericSegment(int[] msgValues, int start, int length, bool reserved)
        {
            // Segment header: mode indicator 1 in calculateTrueLength[version] bits, then the run
            // length in determineCWLength bits; at version 3 a 7-value run writes 1 in 2 bits and
            // 7 in 4 bits.
            this.msgCWObj.assign(1, calculateTrueLength[this.version]);
            this.msgCWObj.assign(length, this.determineCWLength(MODE_ALPHANUMERIC));
            AlphanumericSegmentEncoder.convert(msgValues, start, length, this.msgCWObj, false);
        }

        private void encodeByteSegment(int[] msgValues, int start, int length, bool reserved)
        {
            // Same header layout with mode indicator 2; the bytes are written with the
            // control-function manager taken in processMessage.
            this.msgCWObj.assign(2, calculateTrueLength[this.version]);
            this.msgCWObj.assign(length, this.determineCWLength(MODE_BYTE));
            ByteSegmentEncoder.appendBytes(msgValues, start, length, this.msgCWObj, this.ctrlFuncMgr, false);
        }

        private void encodeNumericSegment(int[] msgValues, int start, int length)
        {
            this.msgCWObj.assign(0, calculateTrueLength[this.version]);
            this.msgCWObj.assign(length, this.determineCWLength(MODE_NUMERIC));
            NumericSegmentEncoder.encode(msgValues, start, length, this.msgCWObj);
        }

        private void encodeKanjiSegment(int[] msgValues, int start, int length)
        {
            this.msgCWObj.assign(3, calculateTrueLength[this.version]);
            this.msgCWObj.assign(length, this.determineCWLength(4));
            KanjiSegmentEncoder.encode(msgValues, start, length, this.msgCWObj);
        }

        /// <summary>
        /// Counts alphanumeric values from start and sets currentMode for what follows: byte if the
        /// stopping value is a byte codeword, mode 4 otherwise, or numeric when a numeric run
        /// longer than 13 begins. Reaching length leaves the mode as the inner numeric scan left
        /// it, which does not matter since the outer loop then ends.
        /// </summary>
        private int scanAlphanumericRun(int[] msgValues, int start, int length)
        {
            int pos = start;
            while (pos < length)
            {
                if (!AlphanumericSegmentEncoder.isAlphanumericCodeword(msgValues[pos]))
                {
                    if (ByteSegmentEncoder.isByteCodeword(msgValues[pos]))
                    {
                        this.currentMode = MODE_BYTE;
                        break;
                    }
                    this.currentMode = 4;
                    break;
                }
                if (NumericSegmentEncoder.isEncodable(msgValues[pos]))
                {
                    // The nested scan may change currentMode, but every break below sets it again.
                    int runLength = this.scanNumericRun(msgValues, pos, length);
                    if (runLength > 13)
                    {
                        this.currentMode = MODE_NUMERIC;
                        break;
                    }
                }
                pos++;
            }
            return pos - start;
        }

        /// <summary>
        /// Stays in byte mode until a value is not a byte codeword (then mode 4), a numeric run
        /// longer than 6 begins, or an alphanumeric run longer than 6 begins. A value
        /// NumericSegmentEncoder accepts is checked only against the numeric threshold, so the
        /// switch to alphanumeric can only start at a value it rejects.
        /// </summary>
        private int scanByteRun(int[] msgValues, int start, int length)
        {
            int pos = start;
            while (pos < length)
            {
                if (!ByteSegmentEncoder.isByteCodeword(msgValues[pos]))
                {
                    this.currentMode = 4;
                    break;
                }
                if (NumericSegmentEncoder.isEncodable(msgValues[pos]))
                {
                    int runLength = this.scanNumericRun(msgValues, pos, length);
                    if (runLength > 6)
                    {
                        this.currentMode = MODE_NUMERIC;
                        break;
                    }
                }
                else if (AlphanumericSegmentEncoder.isAlphanumericCodeword(msgValues[pos]))
                {
                    int runLength = this.scanAlphanumericRun(msgValues, pos, length);
                    if (runLength > 6)
                    {
                        this.currentMode = MODE_ALPHANUMERIC;
                        break;
                    }
                }
                ++pos;
            }
            return pos - start;
        }

        /// <summary>
        /// Stops at the first value NumericSegmentEncoder rejects and picks the next mode in the
        /// order alphanumeric, byte, mode 4.
        /// </summary>
        private int scanNumericRun(int[] msgValues, int start, int length)
        {
            int pos = start;
            while (pos < length)
            {
                if (!NumericSegmentEncoder.isEncodable(msgValues[pos]))
                {
                    if (AlphanumericSegmentEncoder.isAlphanumericCodeword(msgValues[pos]))
                    {
                        this.currentMode = MODE_ALPHANUMERIC;
                        break;
                    }
                    if (ByteSegmentEncoder.isByteCodeword(msgValues[pos]))
                    {
                        this.currentMode = MODE_BYTE;
                        break;
                    }
                    this.currentMode = 4;
                    break;
                }
                ++pos;
            }
            return pos - start;
        }

        /// <summary>
        /// Stops at the first value KanjiSegmentEncoder rejects; the next mode is alphanumeric if
        /// that value qualifies, otherwise byte.
        /// </summary>
        private int scanKanjiRun(int[] msgValues, int start, int length)
        {
            int pos = start;
            while (pos < length)
            {
                if (!KanjiSegmentEncoder.isEncodable(msgValues[pos]))
                {
                    if (AlphanumericSegmentEncoder.isAlphanumericCodeword(msgValues[pos]))
                    {
                        this.currentMode = MODE_ALPHANUMERIC;
                        break;
                    }
                    this.currentMode = MODE_BYTE;
                    break;
                }
                ++pos;
            }
            return pos - start;
        }

        // 決定字元計數指示符的長度。
        // 
        private int determineCWLength(int mode)
        {
            if (this.version == 0)
            {
                if (mode == MODE_NUMERIC)
                {
                    return 3;
                }
                return 0;
            }
            if (this.version >= 1 && this.version <= 2)
            {
                if (mode == MODE_NUMERIC)
                {
                    return 4;
                }
                if (mode == MODE_ALPHANUMERIC)
                {
                    return 3;
                }
                return 0;
            }
            if (this.version >= 3 && this.version <= 4)
            {
                if (mode == MODE_NUMERIC)
                {
                    return 5;
                }
                if (mode == MODE_ALPHANUMERIC)
                {
                    return 4;
                }
                if (mode == MODE_BYTE)
                {
                    return 4;
                }
                if (mode == 4)
                {
                    return 3;
                }
                return 0;
            }
            if (this.version >= 5 && this.version <= 7)
            {
                if (mode == MODE_NUMERIC)
                {
                    return 6;
                }
                if (mode == MODE_ALPHANUMERIC)
                {
                    return 5;
                }
                if (mode == MODE_BYTE)
                {
                    return 5;
                }
                if (mode == 4)
                {
                    return 4;
                }
            }
            return 0;
        }
    }
}
