/*
 * Turns the settings into a drawn barcode in three stages: encode picks the encoder of type and
 * runs it, layout places the resulting bars and text as unrotated pixel rectangles, and draw
 * paints them under the chosen rotation. Each public renderBarcode runs layout before draw, and
 * that order is needed because layout sets pixelFont, which draw uses for the text. draw then
 * records the image size read by the two getters. Setters only store values; nothing is checked or
 * converted until a render call.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Encoders;
using Elements;
using BarcodeDefinitions;
using Filtering;

namespace Rendering
{
	/// <summary>
	/// Holds the settings of one draw, picks the encoder of its type, runs it and draws its bars,
	/// modules and text in the unit, resolution, margins and rotation set.
	/// </summary>
	internal class BarcodeRenderer
	{
		/// <summary>
		/// Chooses the encoder in createEncoder; a type with no case there yields null.
		/// </summary>
		internal int type = BarcodeConstants.CODE128;
		internal string data = "";
		internal bool addCheckSum = true;
		internal int barAlignment;
		/// <summary>
		/// Unit of barWidth, barHeight, the margins, barcodeWidth, barcodeHeight, textMargin and
		/// the bearer bar thicknesses, all converted by toPixel.
		/// </summary>
		internal int uom = BarcodeConstants.UOM_PIXEL;
		internal float barWidth = 1, barHeight = 1;
		internal float leftMargin, rightMargin, topMargin, bottomMargin;
		/// <summary>
		/// Dots per inch, used by toPixel for centimetre and inch values, for scaling the text font
		/// and as the bitmap's resolution.
		/// </summary>
		internal int resolution = 72;
		internal int rotate = BarcodeConstants.ANGLE_0;
		/// <summary>
		/// Minimum content size in uom; a smaller symbol is centred inside it by layout.
		/// </summary>
		internal float barcodeWidth, barcodeHeight;
		internal bool showText, showCheckSumChar = true, showStartStopInText;
		internal Font textFont;
		internal float textMargin;
		internal string sData = "";
		internal float supHeight = 0.8f, supSpace = 15;
		internal int upceNumberSystem;
		/// <summary>
		/// interCharGap is in modules: layout multiplies it by the module width and adds it after
		/// each element whose getInterval is true.
		/// </summary>
		internal float interCharGap = 1, barRatio = 2;
		internal int bearerBar;
		internal float bearerBarHori, bearerBarVert;
		internal bool processTilde;
		internal int eci = BarcodeConstants.ECI_DEFAULT;
		internal int fnc1Mode;
		internal char startChar = 'A', stopChar = 'A';
		internal bool compositeSymbol;
		internal int segmentWidth = 2;
		internal float shortTallRatio = 0.4f;
		internal int dataMode, ecl, rowCount, columnCount, formatMode, version, parity;
		internal bool truncated, macro, structuredAppend;
		internal int macroSegmentIndex, macroSegmentCount, macroFileIndex, symbolCount, symbolIndex, fileID;
		/// <summary>
		/// Set by draw to the ceiling of the laid-out width and height, before rotation.
		/// </summary>
		private int imageWidth, imageHeight;
		/// <summary>TextFont in pixels at the resolution, so the text scales with it everywhere.</summary>
		private Font pixelFont;

		public void setType(int v) { type = v; }
		public void setData(string v) { data = v; }
		public void setAddCheckSum(bool v) { addCheckSum = v; }
		public void setBarAlignment(int v) { barAlignment = v; }
		public void setUOM(int v) { uom = v; }
		public void setBarWidth(float v) { barWidth = v; }
		public void setBarHeight(float v) { barHeight = v; }
		public void setLeftMargin(float v) { leftMargin = v; }
		public void setRightMargin(float v) { rightMargin = v; }
		public void setTopMargin(float v) { topMargin = v; }
		public void setBottomMargin(float v) { bottomMargin = v; }
		public void setResolution(int v) { resolution = v; }
		public void setRotate(int v) { rotate = v; }
		public void setBarcodeWidth(float v) { barcodeWidth = v; }
		public void setBarcodeHeight(float v) { barcodeHeight = v; }
		public void setShowText(bool v) { showText = v; }
		public void setShowCheckSumChar(bool v) { showCheckSumChar = v; }
		public void setTextFont(Font v) { textFont = v; }
		public void setTextMargin(float v) { textMargin = v; }
		public void setSData(string v) { sData = v; }
		public void setSupHeight(float v) { supHeight = v; }
		public void setSupSpace(float v) { supSpace = v; }
		public void setUpceNumberSystem(int v) { upceNumberSystem = v; }
		public void setInterCharGap(float v) { interCharGap = v; }
		public void setBarRatio(float v) { barRatio = v; }
		public void setShowStartStopInText(bool v) { showStartStopInText = v; }
		public void setBearerBar(int v) { bearerBar = v; }
		public void setBearerBarHori(float v) { bearerBarHori = v; }
		public void setBearerBarVert(float v) { bearerBarVert = v; }
		public void setProcessTilde(bool v) { processTilde = v; }
		public void setEci(int v) { eci = v; }
		public void setFnc1Mode(int v) { fnc1Mode = v; }
		public void setStartChar(char v) { startChar = v; }
		public void setStopChar(char v) { stopChar = v; }
		public void setCompositeSymbol(bool v) { compositeSymbol = v; }
		public void setSegmentWidth(int v) { segmentWidth = v; }
		public void setShortTallRatio(float v) { shortTallRatio = v; }
		public void setDataMode(int v) { dataMode = v; }
		public void setEcl(int v) { ecl = v; }
		public void setRowCount(int v) { rowCount = v; }
		public void setColumnCount(int v) { columnCount = v; }
		public void setTruncated(bool v) { truncated = v; }
		public void setMacro(bool v) { macro = v; }
		public void setMacroSegmentIndex(int v) { macroSegmentIndex = v; }
		public void setMacroSegmentCount(int v) { macroSegmentCount = v; }
		public void setMacroFileIndex(int v) { macroFileIndex = v; }
		public void setFormatMode(int v) { formatMode = v; }
		public void setStructuredAppend(bool v) { structuredAppend = v; }
		public void setSymbolCount(int v) { symbolCount = v; }
		public void setSymbolIndex(int v) { symbolIndex = v; }
		public void setFileID(int v) { fileID = v; }
		public void setVersion(int v) { version = v; }
		public void setParity(int v) { parity = v; }

		/// <summary>Width of the last image drawn, before rotation.</summary>
		public int getGeneratedBarcodeImageWidthInPixel() { return imageWidth; }
		public int getGeneratedBarcodeImageHeightInPixel() { return imageHeight; }

		/// <summary>
		/// Only Codabar gets settings here (its start and stop characters); the other encoders
		/// receive theirs later through configure in encode.
		/// </summary>
		internal EncodingDefaults createEncoder()
		{
			switch (type)
			{
				case BarcodeConstants.CODABAR:
					Codabar.CodabarEncoder codabar = new Codabar.CodabarEncoder();
					codabar.setStartChar(startChar);
					codabar.setStopChar(stopChar);
					return codabar;
				case BarcodeConstants.CODE11: return new Symbologies.Code11Encoder();
				case BarcodeConstants.CODE2OF5: return new Symbologies.Code2of5Encoder();
				case BarcodeConstants.INTERLEAVED25: return new Symbologies.Interleaved25Encoder();
				case BarcodeConstants.ITF14: return new Symbologies.Itf14Encoder();
				case BarcodeConstants.CODE39: return new Symbologies.Code39Encoder();
				case BarcodeConstants.CODE39EX: return new Symbologies.Code39ExtEncoder();
				case BarcodeConstants.CODE93: return new Symbologies.Code93Encoder();
				case BarcodeConstants.CODE128: return new Code128Encoding.Code128AutoEncoder();
				case BarcodeConstants.CODE128A: return new Code128Encoding.Code128AEncoder();
				case BarcodeConstants.CODE128B: return new Code128Encoding.Code128BEncoder();
				case BarcodeConstants.CODE128C: return new Code128Encoding.Code128CEncoder();
				case BarcodeConstants.EAN128: return new Code128Encoding.Ean128Encoder();
				case BarcodeConstants.EAN8: return new EanUpc.Ean8Encoder();
				case BarcodeConstants.EAN8_2: return new EanUpc.Ean8AddOn2Encoder();
				case BarcodeConstants.EAN8_5: return new EanUpc.Ean8AddOn5Encoder();
				case BarcodeConstants.EAN13: return new EanUpc.Ean13Encoder();
				case BarcodeConstants.EAN13_2: return new EanUpc.Ean13AddOn2Encoder();
				case BarcodeConstants.EAN13_5: return new EanUpc.Ean13AddOn5Encoder();
				case BarcodeConstants.ISBN: return new EanUpc.IsbnEncoder();
				case BarcodeConstants.ISBN_2: return new EanUpc.IsbnAddOn2Encoder();
				case BarcodeConstants.ISBN_5: return new EanUpc.IsbnAddOn5Encoder();
				case BarcodeConstants.ISSN: return new EanUpc.IssnEncoder();
				case BarcodeConstants.ISSN_2: return new EanUpc.IssnAddOn2Encoder();
				case BarcodeConstants.ISSN_5: return new EanUpc.IssnAddOn5Encoder();
				case BarcodeConstants.UPCA: return new EanUpc.UpcAEncoder();
				case BarcodeConstants.UPCA_2: return new EanUpc.UpcAAddOn2Encoder();
				case BarcodeConstants.UPCA_5: return new EanUpc.UpcAAddOn5Encoder();
				case BarcodeConstants.UPCE: return new EanUpc.UpcEEncoder();
				case BarcodeConstants.UPCE_2: return new EanUpc.UpcEAddOn2Encoder();
				case BarcodeConstants.UPCE_5: return new EanUpc.UpcEAddOn5Encoder();
				case BarcodeConstants.IDENTCODE: return new OptionalChecksum.IdentcodeEncoder();
				case BarcodeConstants.LEITCODE: return new OptionalChecksum.LeitcodeEncoder();
				case BarcodeConstants.MSI: return new OptionalChecksum.MsiEncoder();
				case BarcodeConstants.MSI10: return new OptionalChecksum.Msi10Encoder();
				case BarcodeConstants.MSI11: return new OptionalChecksum.Msi11Encoder();
				case BarcodeConstants.MSI1010: return new OptionalChecksum.Msi1010Encoder();
				case BarcodeConstants.MSI1110: return new OptionalChecksum.Msi1110Encoder();
				case BarcodeConstants.ONECODE: return new Postal.OneCodeEncoder();
				case BarcodeConstants.PLANET: return new Postal.PlanetEncoder();
				case BarcodeConstants.POSTNET: return new Postal.PostnetEncoder();
				case BarcodeConstants.RM4SCC: return new Postal.Rm4sccEncoder();
				case BarcodeConstants.RSS14: return new DataBar.Rss14Encoder();
				case BarcodeConstants.RSS14STACKED: return new DataBar.Rss14StackedEncoder();
				case BarcodeConstants.RSS14STACKEDOMNI: return new DataBar.Rss14StackedOmniEncoder();
				case BarcodeConstants.RSSLIMITED: return new DataBar.RssLimitedEncoder();
				case BarcodeConstants.RSSEXPANDED: return new DataBar.RssExpandedEncoder();
				case BarcodeConstants.RSSEXPANDEDSTACKED: return new DataBar.RssExpandedStackedEncoder();
				case BarcodeConstants.PDF417: return new Pdf417Encoding.Pdf417Encoder();
				case BarcodeConstants.DATAMATRIX: return new DataMatrixEncoding.DataMatrixEncoder();
				case BarcodeConstants.QRCODE: return new QrEncoding.QRCodeEncoder();
				case BarcodeConstants.MICROQRCODE: return new Segments.MicroQREncoder();
			}
			return null;
		}

		/// <summary>Runs the encoder: the rows of elements and the text, or BarcodeException.</summary>
		internal BarElement[][] encode(out TextPlacement[] text)
		{
			EncodingDefaults encoder = createEncoder();
			// CompositeEncoder.select may replace the encoder, and it is also given the null of an
			// unknown type; encode throws only if the result is still null.
			encoder = Composite.CompositeEncoder.select(this, encoder);
			if (encoder == null) throw new BarcodeException(BarcodeException.ERR_MSG_INVALID_PARAMETERS);
			encoder.showCheckSumChar = showCheckSumChar;
			// The encoder receives textMargin already in pixels.
			encoder.textMargin = toPixel(textMargin);
			encoder.configure(this);
			// The supplement sData is passed only when the encoder declares hasSupplement;
			// otherwise the filter gets null.
			CodewordFilter input = new CodewordFilter(data, processTilde, encoder.hasSupplement ? sData : null, compositeSymbol);
			// validate may return null or a changed sequence; either that null or a failed
			// character check stops the draw with an invalid-data error.
			int[] valid = encoder.validate(input.getMsgValSeq());
			if (valid == null || !encoder.validateCharacters(valid)) throw new BarcodeException(BarcodeException.ERR_MSG_INVALID_DATA_MESSAGE);
			// Stores the validated values back into the filter so that convertCodeword reads them
			// rather than the raw message.
			input.setValidMsgValSeq(valid);
			int[] codewords = encoder.convertCodeword(input);
			if (codewords == null) throw new BarcodeException(BarcodeException.ERR_MSG_INVALID_DATA_MESSAGE);
			// The check sum is appended to the converted codewords, so it always comes after
			// conversion and before the bars are built.
			if (addCheckSum) codewords = encoder.appendCheckSum(codewords);
			// Stacked and matrix encoders return rows here; null means a linear symbol, and
			// translate then gives its single row.
			BarElement[][] rows = encoder.encodeCodewordsToBarMatrix(codewords);
			if (rows == null)
			{
				BarElement[] bars = encoder.translate(codewords);
				if (bars == null) throw new BarcodeException(BarcodeException.ERR_MSG_INVALID_DATA_MESSAGE);
				rows = new BarElement[][] { bars };
			}
			// Human-readable text is built from the validated values, not the codewords; it is
			// null when showText is off.
			text = showText ? encoder.convertToHRI(valid, addCheckSum) : null;
			return rows;
		}

		/// <summary>
		/// Example: 1 cm at 300 dpi gives 1 / 2.54 * 300, about 118.1 px; 0.5 inch at 72 dpi gives
		/// 36 px. Pixel and any other uom value pass unchanged.
		/// </summary>
		internal float toPixel(float value)
		{
			if (uom == BarcodeConstants.UOM_CM) return value / 2.54f * resolution;
			if (uom == BarcodeConstants.UOM_INCH) return value * resolution;
			return value;
		}

		/// <summary>
		/// An Item with null text is a filled rectangle; one with text is a string drawn at the
		/// rectangle's top-left corner.
		/// </summary>
		private sealed class Item
		{
			public RectangleF rect;
			public string text;
		}

		/// <summary>Lays out the symbol unrotated; gives the bars and texts and the image size.</summary>
		private List<Item> layout(Graphics measure, out float width, out float height)
		{
			TextPlacement[] text;
			BarElement[][] rows = encode(out text);
			// mw is the module width in pixels and bh the pixel height of one unit of element
			// height, so an element's top and height are multiplied by bh.
			float mw = toPixel(barWidth), bh = toPixel(barHeight), gap = interCharGap * mw;
			List<Item> items = new List<Item>();
			float y = 0, symbolWidth = 0;
			// Holds the x of each element's left edge in the current row plus the row's end; after
			// the loop it describes only the last row, and text bar ids index into it.
			List<float> lastEdges = new List<float>();
			for (int r = 0; r < rows.Length; r++)
			{
				float x = 0, rowHeight = 0;
				lastEdges.Clear();
				foreach (BarElement e in rows[r])
				{
					lastEdges.Add(x);
					float w = e.getModuleWidth() * mw;
					// Only type 0 elements with positive width and height are drawn; the others
					// just move x on.
					if (e.getType() == 0 && w > 0 && e.getHeight() > 0)
					{
						items.Add(new Item { rect = new RectangleF(x, y + e.getTop() * bh, w, e.getHeight() * bh) });
					}
					// A row is as tall as its lowest element bottom, and the next row starts right
					// below it, so rows stack without gaps.
					rowHeight = Math.Max(rowHeight, (e.getTop() + e.getHeight()) * bh);
					x += w + (e.getInterval() ? gap : 0);
				}
				lastEdges.Add(x);
				symbolWidth = Math.Max(symbolWidth, x);
				y += rowHeight;
			}
			float symbolHeight = y;
			float minX = 0, minY = 0, maxX = symbolWidth, maxY = symbolHeight;
			if (bearerBar != BarcodeConstants.BEARERBAR_NONE)
			{
				// Horizontal bearer bars span the symbol plus a quiet zone of 10 modules on each
				// side plus the vertical bars. Example: mw 2, symbolWidth 200, vert 4 gives minX
				// -24, maxX 224 and bars 248 px long.
				float hori = toPixel(bearerBarHori), vert = bearerBar == BarcodeConstants.BEARERBAR_FRAME ? toPixel(bearerBarVert) : 0, quiet = 10 * mw;
				minX = -quiet - vert;
				maxX = symbolWidth + quiet + vert;
				minY = -hori;
				maxY = symbolHeight + hori;
				items.Add(new Item { rect = new RectangleF(minX, minY, maxX - minX, hori) });
				items.Add(new Item { rect = new RectangleF(minX, symbolHeight, maxX - minX, hori) });
				if (vert > 0)
				{
					// The vertical frame bars sit inside that span at its outer ends and cover
					// only the symbol's height.
					items.Add(new Item { rect = new RectangleF(minX, 0, vert, symbolHeight) });
					items.Add(new Item { rect = new RectangleF(maxX - vert, 0, vert, symbolHeight) });
				}
			}
			// Captured before text widens the bounds, so text below is placed under the bars and
			// bearer bars rather than under earlier text.
			float barsBottom = maxY;
			if (text != null && textFont != null)
			{
				// Converts points to pixels at the resolution: 10 pt at 300 dpi gives 10 * 300 /
				// 72, about 41.7 px.
				pixelFont = new Font(textFont.FontFamily, textFont.SizeInPoints * resolution / 72f, textFont.Style, GraphicsUnit.Pixel);
				foreach (TextPlacement t in text)
				{
					if (t == null || string.IsNullOrEmpty(t.textStr)) continue;
					SizeF size = measure.MeasureString(t.textStr, pixelFont);
					float left = 0, right = symbolWidth, top = 0;
					// Both ids 0 means the text is centred over the whole symbol; otherwise each
					// id is clamped to the last edge index.
					if (t.startBarId != 0 || t.stopBarId != 0)
					{
						left = lastEdges[Math.Min(t.startBarId, lastEdges.Count - 1)];
						right = lastEdges[Math.Min(t.stopBarId, lastEdges.Count - 1)];
					}
					// distanceX is in modules and shifts the centre sideways.
					float cx = (left + right) / 2 + t.distanceX * mw;
					if (t.above)
					{
						top = symbolHeight;
						// Text above is placed over the highest rectangle that overlaps its span
						// horizontally, bearer bars included; earlier texts are skipped because
						// their text is not null.
						foreach (Item b in items)
						{
							if (b.text == null && b.rect.Right > left && b.rect.Left < right) top = Math.Min(top, b.rect.Top);
						}
						top -= t.distanceY + size.Height;
					}
					else
					{
						// Text below starts distanceY pixels under the bars.
						top = barsBottom + t.distanceY;
					}
					RectangleF rect = new RectangleF(cx - size.Width / 2, top, size.Width, size.Height);
					items.Add(new Item { rect = rect, text = t.textStr });
					// Text can lie left of, right of or above the bars, so the bounds, including
					// negative minX and minY, grow to hold it.
					minX = Math.Min(minX, rect.Left);
					maxX = Math.Max(maxX, rect.Right);
					minY = Math.Min(minY, rect.Top);
					maxY = Math.Max(maxY, rect.Bottom);
				}
			}
			// The content keeps at least the requested size. Example: a 100 px span with
			// barcodeWidth 140 px leaves 40 px, so dx adds 20 px on each side.
			float contentWidth = Math.Max(maxX - minX, toPixel(barcodeWidth));
			float contentHeight = Math.Max(maxY - minY, toPixel(barcodeHeight));
			// Subtracting minX and minY moves items with negative coordinates past the left and
			// top margins.
			float dx = toPixel(leftMargin) - minX + (contentWidth - (maxX - minX)) / 2;
			float dy = toPixel(topMargin) - minY + (contentHeight - (maxY - minY)) / 2;
			foreach (Item item in items)
			{
				item.rect.Offset(dx, dy);
			}
			width = toPixel(leftMargin) + contentWidth + toPixel(rightMargin);
			height = toPixel(topMargin) + contentHeight + toPixel(bottomMargin);
			return items;
		}

		private void draw(Graphics g, List<Item> items, float width, float height)
		{
			// The image size is rounded up, so a width of 120.2 px gives 121.
			int w = (int)Math.Ceiling(width), h = (int)Math.Ceiling(height);
			System.Drawing.Drawing2D.GraphicsState state = g.Save();
			// Rotation is applied to the points before the translation, so at 90 degrees (x, y)
			// lands at (h - y, x), at 180 at (w - x, h - y) and at 270 at (y, w - x), each inside
			// the turned image.
			switch (rotate)
			{
				case BarcodeConstants.ANGLE_90:
					g.TranslateTransform(h, 0);
					g.RotateTransform(90);
					break;
				case BarcodeConstants.ANGLE_180:
					g.TranslateTransform(w, h);
					g.RotateTransform(180);
					break;
				case BarcodeConstants.ANGLE_270:
					g.TranslateTransform(0, w);
					g.RotateTransform(270);
					break;
			}
			// Paints the background under the same transform, covering exactly the rotated image
			// area.
			g.FillRectangle(Brushes.White, 0, 0, w, h);
			foreach (Item item in items)
			{
				if (item.text != null)
				{
					g.DrawString(item.text, pixelFont, Brushes.Black, item.rect.Location);
				}
				else
				{
					// Both edges are rounded to whole pixels and each side is kept at least 1 px,
					// so a narrow bar still shows.
					int x0 = (int)Math.Round(item.rect.Left), x1 = (int)Math.Round(item.rect.Right);
					int y0 = (int)Math.Round(item.rect.Top), y1 = (int)Math.Round(item.rect.Bottom);
					g.FillRectangle(Brushes.Black, x0, y0, Math.Max(1, x1 - x0), Math.Max(1, y1 - y0));
				}
			}
			// Restores the caller's transform, so graphics passed in comes back as it was.
			g.Restore(state);
			imageWidth = w;
			imageHeight = h;
		}

		/// <summary>
		/// Measures text with the caller's graphics and draws at its origin; the caller supplies a
		/// large enough surface.
		/// </summary>
		public void renderBarcode(Graphics graphics)
		{
			float width, height;
			List<Item> items = layout(graphics, out width, out height);
			draw(graphics, items, width, height);
		}

		public Bitmap renderBarcode()
		{
			float width, height;
			List<Item> items;
			// layout needs a Graphics to measure text before the image size is known, so a 1 by 1
			// bitmap at the same resolution serves as the measuring surface.
			using (Bitmap probe = new Bitmap(1, 1))
			{
				probe.SetResolution(resolution, resolution);
				using (Graphics g = Graphics.FromImage(probe))
				{
					items = layout(g, out width, out height);
				}
			}
			int w = (int)Math.Ceiling(width), h = (int)Math.Ceiling(height);
			// At 90 and 270 degrees the bitmap's width and height are swapped; each side is kept
			// at least 1 px.
			bool turned = rotate == BarcodeConstants.ANGLE_90 || rotate == BarcodeConstants.ANGLE_270;
			Bitmap bitmap = new Bitmap(Math.Max(1, turned ? h : w), Math.Max(1, turned ? w : h));
			bitmap.SetResolution(resolution, resolution);
			using (Graphics g = Graphics.FromImage(bitmap))
			{
				g.Clear(Color.White);
				draw(g, items, width, height);
			}
			return bitmap;
		}

		public void renderBarcode(Stream stream, ImageFormat format)
		{
			// The bitmap is disposed after saving; the stream is left open for the caller.
			using (Bitmap bitmap = renderBarcode())
			{
				bitmap.Save(stream, format);
			}
		}
	}
}
