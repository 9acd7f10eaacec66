using BarcodeDefinitions;
namespace OptionalChecksum
{
    /// <summary>
    /// Turns message values, with the checksum added when showCheckSumChar is set, into a single line
    /// of readable text.
    /// </summary>
    class Msi11Encoder : CheckedSymbologyBase
    {
        // 建構子。
        public Msi11Encoder() {
            this.barcodeType = BarcodeConstants.MSI11;
            this.dataEncoding = Encoders.EncodingDefaults.hc;
        }


        /// <param name="codewordSeq"> 碼字陣列。 </param>
        public sealed override int[] appendCheckSum(int[] codewordSeq) {
            return this.appendMod11(codewordSeq);
        }


        public override Elements.TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum) {
            // The hasChecksum argument is ignored; only showCheckSumChar decides whether the checksum
            // is added.
            if (this.showCheckSumChar){
                msgSeqVal = this.appendCheckSum(msgSeqVal);
            }
            Elements.TextPlacement[] text = new Elements.TextPlacement[1];
            text[0] = new Elements.TextPlacement();
            text[0].textStr = Conversion.CodewordConverter.convertToString(msgSeqVal);
            text[0].distanceY = this.textMargin;
            return text;
        }
    }
}
