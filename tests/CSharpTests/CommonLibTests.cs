/*
 * Checks the memory-image and file-format code of `CommonLib` by round trips: blocks or images are
 * written as Intel HEX or Motorola S19 text, then read back and compared byte by byte. Two helpers
 * are shared. `TwoBlocksWithGap` builds two separated blocks, and `AssertImage` checks a parsed
 * file against them. Further tests cover refusal of bad records, reading an xlsx workbook built in
 * memory, checksum values on the string "123456789", encrypt/decrypt round trips, and the
 * `fhex_lib` writers read back from temporary files.
 */
using System;
using System.Data;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Text;
using CommonLib;
using CommonLib.Checksum;
using CommonLib.Memory;
using Xunit;

namespace CSharpTests
{
    public class CommonLibTests
    {
        /// <summary>
        /// Block `a` covers 0x1000–0x1027 inclusive, 40 bytes valued 0–39. Block `b` covers
        /// 0x1100–0x1109, 10 bytes valued 0xA0–0xA9. This leaves 0x1028–0x10FF empty.
        /// </summary>
        static BlockCollection TwoBlocksWithGap()
        {
            var blocks = new BlockCollection();
            var a = new Block(0x1000, 0x1027);
            a.InitData(Enumerable.Range(0, 40).Select(i => (byte)i).ToArray());
            var b = new Block(0x1100, 0x1109);
            b.InitData(Enumerable.Range(0, 10).Select(i => (byte)(0xA0 + i)).ToArray());
            blocks.Add(a);
            blocks.Add(b);
            return blocks;
        }

        /// <summary>
        /// Image index equals address minus 0x1000. Index 39 is `a`'s last byte, index 0x80 is
        /// address 0x1080 inside the gap, and index 0x109 is `b`'s last byte, 0xA9.
        /// </summary>
        static void AssertImage(FileFormat f)
        {
            byte[] img = f.BinaryData(0x1000, 0x1109, 0xEE);
            Assert.Equal(0x1000u, f.StartAddress);
            Assert.Equal(0x1109u, f.StopAddress);
            Assert.Equal(39, img[39]);
            Assert.Equal(0xEE, img[0x80]);           // the gap keeps the fill byte
            Assert.Equal(0xA9, img[0x109]);
        }

        [Fact]
        public void IntelHexWrittenFromBlocksReadsBack()
        {
            string text = new BinaryConverterIntelHex(TwoBlocksWithGap()).Text;
            AssertImage(new FileFormatIntelHex(Encoding.ASCII.GetBytes(text), 0xEE));
        }

        [Fact]
        public void IntelHexBlockAcross64KReadsBackAtItsAddresses()
        {
            // These 64 bytes span 0x1FFF0–0x2002F and so cross the 0x20000 boundary. Intel HEX
            // records hold only 16-bit addresses, so the writer must emit an extended address
            // change partway through the block.
            byte[] data = Enumerable.Range(1, 64).Select(i => (byte)i).ToArray();
            var blocks = new BlockCollection();
            var block = new Block(0x1FFF0, 0x2002F);
            block.InitData(data);
            blocks.Add(block);
            // The image is just long enough to hold address 0x2002F. The loop checks both writer
            // constructors, from blocks and from a whole image plus a range, against the same
            // expectations.
            byte[] image = new byte[0x20040];
            Array.Copy(data, 0, image, 0x1FFF0, 64);
            var exported = new RangeCollection();
            exported.Add(new Range(0x1FFF0, 0x2002F));
            foreach (string text in new[] { new BinaryConverterIntelHex(blocks).Text, new BinaryConverterIntelHex(image, exported).Text })
            {
                var hex = new FileFormatIntelHex(Encoding.ASCII.GetBytes(text), 0xEE);
                Assert.Equal(0x1FFF0u, hex.StartAddress);
                Assert.Equal(0x2002Fu, hex.StopAddress);
                Assert.Equal(data, hex.BinaryData(0x1FFF0, 0x2002F, 0xEE));
            }
        }

        [Fact]
        public void S19WrittenFromBlocksReadsBackWithItsBlocks()
        {
            string text = new BinaryConverterMotorolaS19(TwoBlocksWithGap()).Text;
            var s19 = new FileFormatMotorolaS19(Encoding.ASCII.GetBytes(text), 0xEE);
            AssertImage(s19);
            Assert.Equal(new uint[] { 0x1000, 0x1100 }, s19.MemoryBlocks().Select(b => b.Range.StartAddress));
            // Address 0x1102 is offset 2 into block `b`, hence 0xA2 and 0xA3.
            Assert.Equal(new byte[] { 0xA2, 0xA3 }, s19.MemoryBlocks().GetBytes(0x1102, 2));
        }

        [Fact]
        public void RecordWithBadChecksumOrMalformedLineIsRefused()
        {
            string good = new BinaryConverterIntelHex(TwoBlocksWithGap()).Text;
            string[] lines = good.Split(new[] { "\r\n" }, StringSplitOptions.None);
            // The last two hex digits of a record are its checksum byte. Overwriting them with
            // "00" corrupts the second record.
            lines[1] = lines[1].Substring(0, lines[1].Length - 2) + "00";
            Assert.Throws<FormatException>(() => new FileFormatIntelHex(Encoding.ASCII.GetBytes(string.Join("\r\n", lines))));
            // "ZZ" is not hex, so the record cannot be parsed at all.
            Assert.Throws<FormatException>(() => new FileFormatMotorolaS19(Encoding.ASCII.GetBytes("S1130000ZZ\r\n")));
            string[] records = new BinaryConverterMotorolaS19(TwoBlocksWithGap()).Text.Split(new[] { "\r\n" }, StringSplitOptions.None);
            records[1] = records[1].Substring(0, records[1].Length - 2) + "00";
            // The block reader reports a bad checksum with `ArgumentException`, while the other
            // two readers above use `FormatException`.
            Assert.Throws<ArgumentException>(() => new FileFormatMotorolaS19Blocks(Encoding.ASCII.GetBytes(string.Join("\r\n", records))));
        }

        /// <summary>
        /// Arguments come in pairs of entry name then XML content. The archive is opened with
        /// leaveOpen so that disposing it writes the zip directory without closing `ms`. The
        /// position is then rewound so the reader starts at the beginning.
        /// </summary>
        static DataSet Workbook(params string[] nameThenXml)
        {
            var ms = new MemoryStream();
            using (var zip = new ZipArchive(ms, ZipArchiveMode.Create, true))
                for (int i = 0; i < nameThenXml.Length; i += 2)
                    using (var w = new StreamWriter(zip.CreateEntry(nameThenXml[i]).Open()))
                        w.Write(nameThenXml[i + 1]);
            ms.Position = 0;
            return new CommonLib.ExcelDataReader(ms).WorkbookData;
        }

        [Fact]
        public void WorkbookGivesItsSheetRowsAndNoTableWithoutSheet()
        {
            const string ns = " xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\"", rel = "http://schemas.openxmlformats.org/officeDocument/2006/relationships";
            Assert.Equal(0, Workbook("xl/workbook.xml", "<workbook" + ns + "><sheets/></workbook>").Tables.Count);   // Form_Excel: no sheet
            // The sheet is reached through a chain: `r:id` rId1 in the workbook leads to the
            // relationship entry, whose target `worksheets/sheet1.xml` is resolved relative to
            // `xl/`.
            DataSet one = Workbook(
                "xl/workbook.xml", "<workbook" + ns + " xmlns:r=\"" + rel + "\"><sheets><sheet name=\"S\" sheetId=\"1\" r:id=\"rId1\"/></sheets></workbook>",
                "xl/_rels/workbook.xml.rels", "<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"" + rel + "/worksheet\" Target=\"worksheets/sheet1.xml\"/></Relationships>",
                "xl/worksheets/sheet1.xml", "<worksheet" + ns + "><sheetData><row r=\"1\"><c r=\"H1\" t=\"inlineStr\"><is><t>123456789</t></is></c></row></sheetData></worksheet>");
            // Cell H1 lands in column index 7 because A is 0. An inline string is read as its
            // text.
            Assert.Equal("123456789", one.Tables[0].Rows[0][7]);   // column 7: the part number
        }

        [Fact]
        public void ChecksumsOnTheStandardVector()
        {
            byte[] v = Encoding.ASCII.GetBytes("123456789");
            Assert.Equal(0x31C3, new CRC_16_CCITT().Compute(v, 9));
            Assert.Equal(0xBB3D, new CRC_16_IBM().Compute(v, 9));
            Assert.Equal(0x03B0D416u, new CRC_32().Compute(v, 9));
            // The ASCII digits sum to 0x31+…+0x39 = 477 = 0x1DD. The 8-bit sum keeps 0xDD and the
            // 16-bit sum keeps 0x01DD.
            Assert.Equal(0xDD, Checksum_8.Compute(v, 9));
            Assert.Equal(0x01DD, Checksum_16.Compute(v, 9));
        }

        [Fact]
        public void EncryptThenDecryptGivesTheInputBack()
        {
            const string k1 = "0123456789abcdef0123456789ABCDEF", k2 = "fedcba9876543210FEDCBA9876543210";
            byte[] plain = Encoding.ASCII.GetBytes("calibration data, 37 bytes, padded to 40");
            var enc = new BinaryEncrypter(k1, k2);
            enc.ProcessBytes(plain);
            // The comparison starts 8 bytes into the encrypted output, so only the bytes after
            // that prefix must differ from the plaintext.
            Assert.NotEqual(plain, enc.Data.Skip(8).Take(plain.Length).ToArray());
            var dec = new BinaryDecrypter(k1, k2);
            dec.ProcessBytes(enc.Data);
            Assert.Equal(plain, dec.Data.Take(plain.Length));   // the data comes back zero-padded to 8 bytes
            enc.Data[10] ^= 1;                        // a changed byte fails the CRC: no data
            dec.ProcessBytes(enc.Data);
            Assert.Empty(dec.Data);
            foreach (var pair in new[] { Tuple.Create(new BinaryEncrypter(), new BinaryDecrypter()), Tuple.Create(new BinaryEncrypter(k1), new BinaryDecrypter(k1)) })
            {                                         // the default keys of both sides match
                pair.Item1.ProcessBytes(plain);
                pair.Item2.ProcessBytes(pair.Item1.Data);
                Assert.Equal(plain, pair.Item2.Data.Take(plain.Length));
            }
        }

        [Fact]
        public void Bin2HexAndBin2S19OutputIsReadBack()
        {
            // The image is all zeros except two marker bytes at 0x8000. A folder named by a fresh
            // GUID keeps the files from colliding, and `finally` removes it even when an assert
            // fails.
            byte[] image = new byte[0x50000];
            image[0x8000] = 0x5A;
            image[0x8001] = 0xA5;
            string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
            Directory.CreateDirectory(dir);
            try
            {
                string hex = Path.Combine(dir, "a.hex"), s19 = Path.Combine(dir, "a.s19");
                Assert.True(new fhex_lib.bin2hex(image).save_hex_range(hex, 0x8000, 0x80FF));
                Assert.Equal(new byte[] { 0x5A, 0xA5 }, new FileFormatIntelHex(hex).BinaryData(0x8000, 0x8001, 0xFF));
                Assert.True(new fhex_lib.bin2s19(image).save_s19(s19, 0x8000, 0x80FF));
                Assert.Equal(new byte[] { 0x5A, 0xA5 }, new FileFormatMotorolaS19(s19).BinaryData(0x8000, 0x8001, 0xFF));
                // The copy ends right after the two marker bytes, while the requested range still
                // runs to 0x80FF. Reading back must still give the two bytes.
                byte[] shorter = new byte[0x8002];       // an image smaller than the converters' memory
                Array.Copy(image, shorter, shorter.Length);
                Assert.True(new fhex_lib.bin2hex(shorter).save_hex_range(hex, 0x8000, 0x80FF));
                Assert.Equal(new byte[] { 0x5A, 0xA5 }, new FileFormatIntelHex(hex).BinaryData(0x8000, 0x8001, 0xFF));
                Assert.True(new fhex_lib.bin2s19(shorter).save_s19(s19, 0x8000, 0x80FF));
                Assert.Equal(new byte[] { 0x5A, 0xA5 }, new FileFormatMotorolaS19(s19).BinaryData(0x8000, 0x8001, 0xFF));
            }
            finally { Directory.Delete(dir, true); }
        }
    }
}
