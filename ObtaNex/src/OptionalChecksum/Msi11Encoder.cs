namespace OptionalChecksum
{
    /// <summary>
    /// Turns message values, with the checksum added when hq is set, into a single line
    /// of readable text.
    /// </summary>
    class Msi11Encoder : CheckedSymbologyBase
    {
        // 建構子。
        public Msi11Encoder() {
            this.hd = 33;
            this.ht = Encoders.EncodingDefaults.hc;
        }


        /// <param name="codewordSeq"> 碼字陣列。 </param>
        public sealed override int[] appendCheckSum(int[] codewordSeq) {
            return this.jw(codewordSeq);
        }


        public override Elements.TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum) {
            // The hasChecksum argument is ignored; only hq decides whether the checksum
            // is added.
            if (this.hq){
                msgSeqVal = this.appendCheckSum(msgSeqVal);
            }
            Elements.TextPlacement[] r1 = new Elements.TextPlacement[1];
            r1[0] = new Elements.TextPlacement();
            r1[0].textStr = Conversion.CodewordConverter.convertToString(msgSeqVal);
            r1[0].distanceY = this.hr;
            return r1;
        }
    }
}
