/*
 * Turns a filtered message into codewords for a linear symbol of the sub-type held in linearType.
 * convertCodeword keeps the filtered message's CC codewords in ccMessageCodewords and returns the
 * linear message values, and appendCheckSum then adds a mod-103 checksum. Both branch on
 * linearType, so LinearType has to be set before either runs. Only TYPE_EAN128 changes the data:
 * the values become Code 128 codewords plus one trailing codeword, chosen from the set that
 * DetermineCharSet finds active at the end and from whether the object is a CcA/CcB or a CcC
 * encoder. MapCodeSubset and CreateLinearEncoder let subclasses turn a sub-type into a number or
 * into a new encoder of that type.
 */
using System;
using BarcodeDefinitions;

namespace Composite {
	/// <summary>
	/// Linear barcode encoder that selects the encoder of its linear sub-type.
	/// </summary>
	internal class LinearCodeEncoder : Encoders.EncodingDefaults {
		public const int TYPE_UNDEF = 0;
		public const int TYPE_UPCA = 1;
		public const int TYPE_UPCE = 2;
		public const int TYPE_EAN13 = 3;
		public const int TYPE_EAN8 = 4;
		public const int TYPE_RSS14 = 5;
		public const int TYPE_RSS14STACKED = 6;
		public const int TYPE_RSS14STACKEDOMNI = 7;
		public const int TYPE_RSSLIMITED = 8;
		public const int TYPE_RSSEXPANDED = 9;
		public const int TYPE_RSSEXPANDEDSTACKED = 10;
		public const int TYPE_EAN128 = 11;
		
		private int linearType = TYPE_UNDEF; // with the sub-type of linear barcode
		private float ccXtoYRatio;

		/// <summary>Current validated codeword sequence</summary>
		protected int[] ccMessageCodewords = null;
		
		/// <summary>
		/// Constructor.
		/// </summary>
		public LinearCodeEncoder() {
		}
		
		/// <summary>
		/// Always return true
		/// </summary>
		/// <param name="aCharVal"></param>
		/// <returns></returns>
		protected override bool validate(int aCharVal) {
			// Single characters are never rejected here; filtering happens on the whole sequence
			// in validate(int[]).
			return true;
		}
		
		public override int[] validate(int[] srcValSeq) {
            return global::Filtering.CodewordFilter.filterFunctionCharacter(srcValSeq);
        }
		
		public override int[] convertCodeword(global::Filtering.CodewordFilter userInput) {					
			// Stored as a side effect for subclasses, so ccMessageCodewords stays null until this
			// method has run once.
			ccMessageCodewords = userInput.getValidCCMsg();
			
			// Every sub-type other than EAN128, TYPE_UNDEF included, gets the validated message
			// values unchanged.
			if (linearType != TYPE_EAN128)
            {
                return userInput.getValidMsgValSeq(true);
			}
			else
            {
                int[] msgValSeq = userInput.getValidMsgValSeq(true);

                // Convert to code128 charset
                int[] code128Seq = Code128Encoding.Code128Encoder.EncodeCodewords(msgValSeq, true); 

				// Reserve one trailing codeword
				int[] sc128CodewordSeq = new int[code128Seq.Length+1];
				// The extra last slot starts at 0 and is only filled by the branches below, so an
				// object that is neither a CcA/CcB nor a CcC encoder returns a trailing 0.
				Array.Copy(code128Seq, 0, sc128CodewordSeq, 0, code128Seq.Length);

                // Find the character set in use at the end
                int charSet = DetermineCharSet(code128Seq);
                
                // Each choice switches away from the set in use: for CcA/CcB, set A (0) gets 100,
                // B (1) gets 99 and C (2) gets 101; for example a sequence ending in set B on a
                // CcBEncoder ends with 99.
                if (this is CcAEncoder || this is CcBEncoder)
                {
					if (charSet == 0)
					{
						sc128CodewordSeq[code128Seq.Length] = 100;
					}
					else if (charSet == 1)
					{
						sc128CodewordSeq[code128Seq.Length] = 99;
					}
					else if (charSet == 2)
					{
						sc128CodewordSeq[code128Seq.Length] = 101;
					}
				}
				else if (this is CcCEncoder)
				{
					// For CcC encoders the choices differ: set A gets 99, B gets 101 and C gets
					// 100, again never the set already active.
					if (charSet == 0)
					{
						sc128CodewordSeq[code128Seq.Length] = 99;
					}
					else if (charSet == 1)
					{
						sc128CodewordSeq[code128Seq.Length] = 101;
					}
					else if (charSet == 2)
					{
						sc128CodewordSeq[code128Seq.Length] = 100;
					}
				}
				
				return sc128CodewordSeq;
			}				
		}
		
		public override int[] appendCheckSum(int[] codewordSeq) {
			// Non-EAN128 sequences come back as the same array with no checksum added.
			if (linearType != TYPE_EAN128) {
				return codewordSeq;
			}

            int[] weightSeq = new int[codewordSeq.Length];
			for (int i=0; i < codewordSeq.Length; i++)
			{
				// Codewords in these two ranges are weighted as 102 instead of their own value;
				// all others weigh as themselves.
				if (codewordSeq[i] >= 1704194 && codewordSeq[i] <= 1704199 
                    || codewordSeq[i] >= 1704210 && codewordSeq[i] <= 1704215)
				{
					weightSeq[i] = 102;
				}
				else
				{
					weightSeq[i] = codewordSeq[i];
				}
			}
			
			// The first codeword counts once at its raw value and each later position i adds i
			// times its weight, then the sum is reduced mod 103; for example [104, 33, 34] gives
			// 104 + 33 + 68 = 205, and 205 % 103 = 102. An empty sequence fails here on index 0.
			int checkSum = codewordSeq[0];
			for (int i=1; i < weightSeq.Length; i++)
			{
				checkSum += i * weightSeq[i];
			}
			checkSum %= 103;
			
			return Conversion.CodewordConverter.appendChecksum(codewordSeq, checkSum);
		}
		
		public override Elements.BarElement[] translate(int[] codewordSeq) {
			return null;
		}
		public override Elements.BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq) {
			return null;
		}
		public override Elements.TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum) {
			return null;
		}

		/// <summary>
		/// Gives 2, 3 or 4 for each known sub-type, for example TYPE_EAN8 gives 3 and TYPE_UPCA
		/// gives 4, and 0 for TYPE_UNDEF or any unknown value.
		/// </summary>
		protected int MapCodeSubset(int subLinearType) {
			switch (subLinearType) {
			case TYPE_UPCE:
			case TYPE_RSS14STACKED:
			case TYPE_RSS14STACKEDOMNI:
				return 2;
			case TYPE_EAN8:
			case TYPE_RSSLIMITED:
				return 3;
			case TYPE_UPCA:
			case TYPE_EAN13:
			case TYPE_RSS14:
			case TYPE_RSSEXPANDED:
			case TYPE_RSSEXPANDEDSTACKED:
			case TYPE_EAN128:
				return 4;
			default:
				return 0;
			}
		}
		
		/// <summary>
		/// Builds a new encoder on each call, so no instance is shared between callers; TYPE_UNDEF
		/// and unknown values yield null, which callers must check.
		/// </summary>
		protected Encoders.EncodingDefaults CreateLinearEncoder(int subLinearType) {
			Encoders.EncodingDefaults instance = null;
			
			switch (subLinearType) {
			case TYPE_UPCA:
				instance = new EanUpc.UpcAEncoder();
				break;
			case TYPE_UPCE:
				instance = new EanUpc.UpcEEncoder();
				break;
			case TYPE_EAN13:
				instance = new EanUpc.Ean13Encoder();
				break;
			case TYPE_EAN8:
				instance = new EanUpc.Ean8Encoder();
				break;
			case TYPE_RSS14:
				instance = new DataBar.Rss14Encoder();
				break;
			case TYPE_RSS14STACKED:
				instance = new DataBar.Rss14StackedEncoder();
				break;
			case TYPE_RSS14STACKEDOMNI: 
				instance = new DataBar.Rss14StackedOmniEncoder();
				break;
			case TYPE_RSSLIMITED:
				instance = new DataBar.RssLimitedEncoder();
				break;
			case TYPE_RSSEXPANDED:
				instance = new DataBar.RssExpandedEncoder();
				break;
			case TYPE_RSSEXPANDEDSTACKED:
				instance = new DataBar.RssExpandedStackedEncoder();
				break;
			case TYPE_EAN128:
				instance = new Code128Encoding.Ean128Encoder();
				break;
			default: 
				return null;
			}
			
			return instance;
		}

		/// <summary>
		/// Get/ Set the symbology type
		/// </summary>
		public int LinearType {
			get {
				return linearType;
			}
            set {
                // The setter takes a BarcodeConstants symbology, not a TYPE_ value, and stores the
                // matching TYPE_ number, so reading LinearType returns that number rather than
                // what was assigned; any unlisted value becomes TYPE_UNDEF.
                switch (value) {
                case BarcodeConstants.UPCA:
                    linearType = TYPE_UPCA;
                    break;
                case BarcodeConstants.UPCE:
                    linearType = TYPE_UPCE;
                    break;
                case BarcodeConstants.EAN13:
                    linearType = TYPE_EAN13;
                    break;
                case BarcodeConstants.EAN8:
                    linearType = TYPE_EAN8;
                    break;
                case BarcodeConstants.RSS14:
                    linearType = TYPE_RSS14;
                    break;
                case BarcodeConstants.RSS14STACKED:
                    linearType = TYPE_RSS14STACKED;
                    break;
                case BarcodeConstants.RSS14STACKEDOMNI:
                    linearType = TYPE_RSS14STACKEDOMNI;
                    break;
                case BarcodeConstants.RSSLIMITED:
                    linearType = TYPE_RSSLIMITED;
                    break;
                case BarcodeConstants.RSSEXPANDED:
                    linearType = TYPE_RSSEXPANDED;
                    break;
                case BarcodeConstants.RSSEXPANDEDSTACKED:
                    linearType = TYPE_RSSEXPANDEDSTACKED;
                    break;
                case BarcodeConstants.EAN128:
                    linearType = TYPE_EAN128;
                    break;
                default:
                    linearType = TYPE_UNDEF;
                    break;
                }
            }
		}
		
		/// <summary>
		/// Parse the codewords to determine which code128 
		/// character set is in use at the end
		/// </summary>
		/// <param name="codewordSeq"></param>
		/// <returns></returns>
		private int DetermineCharSet(int[] codewordSeq)
        {
			// The set is tracked as 0 = A, 1 = B, 2 = C and starts at A when no start code is
			// seen; 103, 104 and 105 are the Code 128 Start A, B and C values.
			int matchingRes = 0;
			// The whole sequence is scanned so the last start or switch wins; for example [105,
			// 12, 100, 33] goes to C, then B, and returns 1.
			for (int i=0; i < codewordSeq.Length; i++)
            {
				if (codewordSeq[i] == 103)
                {
					matchingRes = 0;
				}
				else if (codewordSeq[i] == 104) 
                {
					matchingRes = 1;
				}
				else if (codewordSeq[i] == 105)
                {
					matchingRes = 2;
				}
				else if (codewordSeq[i] == 99) 
                {
					// 99 moves A or B to C; in set C it is a data value, so the state is kept.
					if (matchingRes == 0 || matchingRes == 1)
                    {
						matchingRes = 2;
					}
				}
				else if (codewordSeq[i] == 100)
                {
					// 100 moves A or C to B; in set B it does not switch sets.
					if (matchingRes == 0 || matchingRes == 2)
                    {
						matchingRes = 1;
					}
				} 
				else if (codewordSeq[i] == 101)
                {
					// 101 moves B or C to A; in set A it does not switch sets.
					if (matchingRes == 1 || matchingRes == 2)
                    {
						matchingRes = 0;
					}
				}
			}
			
			return matchingRes;
		}

		/// <summary> 
		/// Get / Set CCXtoYRatio property.
		/// </summary>
		public float CCXtoYRatio {
			get {
				return ccXtoYRatio;
			}
            set {
                ccXtoYRatio = value;
            }
		}
	}
}
