/*
 * Checks the ASAP2 parser against one small A2L text that declares a conversion method, record
 * layouts, a measurement, several characteristics, an axis-points object, a function and a group.
 * Every test builds a fresh `ASAP2` from this text through `Parse`. The tests then check four
 * things: that names are linked to their objects, that raw bytes convert to physical text and
 * back, that curve and block sizes come from the axis and `NUMBER` entries, and what error
 * messages a broken text produces.
 */
using System;
using ASAP2Lib;
using Xunit;

namespace CSharpTests
{
    public class Asap2Tests
    {
        const string A2L = @"/* test description */
ASAP2_VERSION 1 60
/begin PROJECT P """"
  /begin MODULE Mod """"
    /begin COMPU_METHOD CM_HALF """" LINEAR ""%6.2"" ""rpm""
      COEFFS_LINEAR 0.5 0
    /end COMPU_METHOD
    /begin RECORD_LAYOUT RL_UWORD FNC_VALUES 1 UWORD COLUMN_DIR DIRECT /end RECORD_LAYOUT
    /begin RECORD_LAYOUT RL_SWORD FNC_VALUES 1 SWORD COLUMN_DIR DIRECT /end RECORD_LAYOUT
    /begin RECORD_LAYOUT RL_UBYTE FNC_VALUES 1 UBYTE COLUMN_DIR DIRECT /end RECORD_LAYOUT
    /begin RECORD_LAYOUT RL_AXIS AXIS_PTS_X 1 UBYTE INDEX_INCR DIRECT /end RECORD_LAYOUT
    /begin MEASUREMENT Speed ""engine speed"" UWORD CM_HALF 0 0 0 1000
      ECU_ADDRESS 0x2000
    /end MEASUREMENT
    /begin CHARACTERISTIC Limit """" VALUE 0x1000 RL_UWORD 0 CM_HALF 0 1000 /end CHARACTERISTIC
    /begin CHARACTERISTIC Offset """" VALUE 0x1002 RL_SWORD 0 NO_COMPU_METHOD -100 100 /end CHARACTERISTIC
    /begin CHARACTERISTIC Mode """" VALUE 0x1004 RL_UBYTE 0 NO_COMPU_METHOD 0 3 BIT_MASK 0x30 /end CHARACTERISTIC
    /begin CHARACTERISTIC Flag """" VALUE 4102 RL_UBYTE 0 NO_COMPU_METHOD 0 1 BIT_MASK 64 /end CHARACTERISTIC
    /begin CHARACTERISTIC Curve """" CURVE 0x1010 RL_UBYTE 0 NO_COMPU_METHOD 0 255
      /begin AXIS_DESCR COM_AXIS Speed CM_HALF 8 0 1000 AXIS_PTS_REF SpeedAxis /end AXIS_DESCR
    /end CHARACTERISTIC
    /begin CHARACTERISTIC FixCurve """" CURVE 0x1018 RL_UBYTE 0 NO_COMPU_METHOD 0 255
      /begin AXIS_DESCR FIX_AXIS NO_INPUT_QUANTITY NO_COMPU_METHOD 4 0 75 FIX_AXIS_PAR_DIST 0 25 4 /end AXIS_DESCR
    /end CHARACTERISTIC
    /begin CHARACTERISTIC Block """" VAL_BLK 0x1020 RL_UBYTE 0 NO_COMPU_METHOD 0 255 NUMBER 3 /end CHARACTERISTIC
    /begin AXIS_PTS SpeedAxis """" 0x3000 Speed RL_AXIS 0 CM_HALF 8 0 1000 /end AXIS_PTS
    /begin FUNCTION F1 """"
      /begin DEF_CHARACTERISTIC Limit /end DEF_CHARACTERISTIC
      /begin OUT_MEASUREMENT Speed /end OUT_MEASUREMENT
    /end FUNCTION
    /begin GROUP G1 """" ROOT /begin REF_MEASUREMENT Speed /end REF_MEASUREMENT /end GROUP
  /end MODULE
/end PROJECT
";

        /// <summary>
        /// Comments are removed in place before the text reaches the constructor, which is why
        /// `text` goes by `ref`. The other two constructor arguments are the same for every test.
        /// </summary>
        static ASAP2 Parse(string text)
        {
            Common.RemoveComments(ref text);
            return new ASAP2(text, "", false);
        }

        [Fact]
        public void ParsesA2LAndConvertsBytes()
        {
            ASAP2 a = Parse(A2L);
            Assert.Equal(0x2000u, a.Get_MeasurementObject("Speed").Get_ECU_ADDRESS__Address());
            // `Same` checks that the axis' input quantity is the very `Speed` object from
            // `MeasurementObjects`, not a second parsed copy.
            Assert.Same(a.MeasurementObjects["Speed"], a.AxisPointsObjects["SpeedAxis"].O_InputQuantity);
            Assert.True(a.Functions["F1"].O_Measurements.ContainsKey("Speed"));
            Assert.True(a.Functions["F1"].O_Adjustables.ContainsKey("Limit"));
            Assert.True(a.Groups["G1"].O_Measurements.ContainsKey("Speed"));
            // The logger writes the address as eight hex digits.
            Assert.Contains("SpeedAxis 0x00003000", a.Logger.ToString());

            var limit = a.Get_AdjustableObject("Limit");
            Assert.Equal("rpm", limit.Get_Unit());
            // Reading starts at offset 1, so the UWORD is 0x01,0x00 = 256 with the high byte
            // first. `CM_HALF` multiplies by 0.5, giving 128, and `%6.2` formats it with two
            // decimals. The expected text uses a comma as the decimal separator.
            Assert.Equal("128,00", limit.Bytes_to_PHYS(new byte[] { 0, 0x01, 0x00 }, 1));
            // The reverse path: 128 / 0.5 = 256, which is stored high byte first as 0x01,0x00.
            Assert.Equal(new byte[] { 0x01, 0x00 }, limit.PHYS_to_Bytes("128"));
        }

        [Fact]
        public void SignedAndBitMaskValues()
        {
            ASAP2 a = Parse(A2L);
            // 0xFFFE read as a signed 16-bit value is -2. `NO_COMPU_METHOD` leaves it unscaled.
            Assert.Equal("-2", a.AdjustableObjects["Offset"].Bytes_to_PHYS(new byte[] { 0xFF, 0xFE }, 0));
            Assert.Equal(new byte[] { 0xFF, 0xFE }, a.AdjustableObjects["Offset"].PHYS_to_Bytes("-2"));
            // 0xF0 & 0x30 = 0x30, and shifting right to the mask's lowest set bit gives 3.
            Assert.Equal("3", a.AdjustableObjects["Mode"].Bytes_to_PHYS(new byte[] { 0xF0 }, 0));
            Assert.Equal(3m, a.AdjustableObjects["Mode"].Get_UpperLimit());
            Assert.Equal(4102u, a.AdjustableObjects["Flag"].P_Address);   // decimal, as the format permits
            Assert.Equal(64u, a.AdjustableObjects["Flag"].Get_BitMask());
            byte[] big = { 0x3F, 0xC0, 0x00, 0x00 };   // 1.5, most significant byte first, read twice
            // 0x3FC00000 is 1.5 as an IEEE single. The second identical call checks that reading
            // through `ref` gives the same result again on the same array.
            Assert.Equal(1.5f, Common.BYTES_TO_FLOAT(ref big, 0, false));
            Assert.Equal(1.5f, Common.BYTES_TO_FLOAT(ref big, 0, false));
        }

        [Fact]
        public void CurveTextAndValueBlockByNumber()
        {
            // The appended trailing comment must be stripped without disturbing the parse.
            ASAP2 a = Parse(A2L + "/* last */");
            var curve = a.AdjustableObjects["Curve"].O_CURVE;
            // `Curve` gets 8 values from the point count in its `AXIS_DESCR`. `FixCurve` gets 4
            // values from its `FIX_AXIS_PAR_DIST` 0 step 25 count 4, i.e. 0, 25, 50, 75.
            Assert.Equal(8, curve.C.PhysValues.Length);
            Assert.Equal(4, a.AdjustableObjects["FixCurve"].O_CURVE.C.PhysValues.Length);
            Assert.Equal(2, curve.ToStrings().Length);
            Assert.Equal(3, a.AdjustableObjects["Block"].O_VAL_BLK.C.PhysValues.Length);
        }

        [Fact]
        public void MissingParameterOrEndFails()
        {
            // Dropping `Limit`'s two limit values leaves fewer parameters than the keyword needs.
            // `GetBaseException` digs out the innermost exception, which carries the message.
            var e = Assert.ThrowsAny<Exception>(() => Parse(A2L.Replace("CM_HALF 0 1000 /end", "CM_HALF /end")));
            Assert.Equal("_unprocessed_items.Count < l_expcted_items", e.GetBaseException().Message);
            e = Assert.ThrowsAny<Exception>(() => Parse(A2L.Replace("/end GROUP", "")));
            Assert.Equal("Closing keyword for /begin not found.", e.GetBaseException().Message);
        }
    }
}
