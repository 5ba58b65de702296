/*
 * Loads an ASAP2 (A2L) description from text and gives access to one module's objects by name. The
 * constructor splits the text into words and builds the file, project and module tree from them.
 * It then initializes each object section in a fixed order, writing one aligned text block per
 * section to a Logger and reporting progress and timing after each step. After construction,
 * callers read the module's sorted dictionaries directly or through the lookup helpers. The lookup
 * helpers find an item by name, or find an item at an address offset from a given item that shares
 * its data type, bit mask and conversion.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Serialization;
using System.Linq.Expressions;
using System.Diagnostics;
using ASAP2Lib.Sections;
using Newtonsoft.Json;

#region ASAP2_Module

namespace ASAP2Lib
{
    #region ASAP2

    /// <summary>
    /// Holds the parsed file and the selected module. Every dictionary property reads through
    /// Module, so none of them can be used until the constructor has set Module.
    /// </summary>
    public class ASAP2
    {

        #region Properties

        /// <summary>
        /// Built in the constructor from the file's ASAP2 version; it receives one section of
        /// aligned text per object type.
        /// </summary>
        [JsonIgnore]
        public Logger Logger { get; }

        /// <summary>
        /// Total load time in seconds, set as the last step of the constructor.
        /// </summary>
        [JsonIgnore]
        public double ProcessTime { get; set; }

        /// <summary>
        /// Root of the parsed tree returned by SectionHelper.ProcessWords.
        /// </summary>
        private T__A2L_FILE A2L_File;
        /// <summary>
        /// The module picked by identifier from the project; all lookups and InitComponents calls
        /// work against it.
        /// </summary>
        private T_MODULE Module;

        /// <summary>
        /// Each of these properties returns the module's own dictionary, keyed by object name, so
        /// what callers see is exactly what the module holds.
        /// </summary>
        public SortedDictionary<System.String, T_CHARACTERISTIC> AdjustableObjects { get { return Module.DictCharacteristic; } }
        public SortedDictionary<System.String, T_MEASUREMENT> MeasurementObjects { get { return Module.DictMeasurement; } }
        public SortedDictionary<System.String, T_AXIS_PTS> AxisPointsObjects { get { return Module.DictAxisPoints; } }
        public SortedDictionary<System.String, T_RECORD_LAYOUT> RecordLayoutObjects { get { return Module.DictRecordLayout; } }
        public SortedDictionary<System.String, T_COMPU_METHOD> CompuMethodObjects { get { return Module.DictCompuMethod; } }
        public SortedDictionary<System.String, T_COMPU_TAB> CompuTabObjects { get { return Module.DictCompuTab; } }
        public SortedDictionary<System.String, T_COMPU_VTAB> CompuVTabObjects { get { return Module.DictCompuVTab; } }
        public SortedDictionary<System.String, T_FUNCTION> Functions { get { return Module.DictFunction; } }
        public SortedDictionary<System.String, T_GROUP> Groups { get { return Module.DictGroup; } }

        /// <summary>
        /// Exact-name lookup that returns null instead of throwing when the name is absent.
        /// </summary>
        public T_CHARACTERISTIC Get_AdjustableObject(string ident)
        {
            T_CHARACTERISTIC tchar;
            if (this.AdjustableObjects.TryGetValue(ident, out tchar))
            {
                return tchar;
            }
            else
            {
                return null;
            }
        }

        public T_MEASUREMENT Get_MeasurementObject(string ident)
        {
            T_MEASUREMENT tmeas;
            if (this.MeasurementObjects.TryGetValue(ident, out tmeas))
            {
                return tmeas;
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Finds a characteristic that sits address_offset bytes after start_item and has the same
        /// record-layout data type, bit mask and conversion. The scan is linear over all
        /// characteristics in key order, and the first match wins. With an offset of 0, start_item
        /// itself matches.
        /// </summary>
        public T_CHARACTERISTIC Get_AdjustableObject(T_CHARACTERISTIC start_item, uint address_offset)
        {
            // Unsigned addition, so a sum past uint.MaxValue wraps around. For example, a start
            // address of 0x1000 with offset 4 searches for 0x1004.
            uint address = start_item.P_Address + address_offset;

            foreach (T_CHARACTERISTIC item in this.AdjustableObjects.Values)
            {
                if (item.P_Address == address &&
                    item.Get_RECORD_LAYOUT__DataType_String() == start_item.Get_RECORD_LAYOUT__DataType_String() &&
                    item.Get_BitMask() == start_item.Get_BitMask() &&
                    item.P_Conversion == start_item.P_Conversion)
                {
                    return item;
                }
            }

            return null;
        }

        /// <summary>
        /// Same search as the characteristic overload, but the address comes from ECU_ADDRESS and
        /// the type is compared through P_DataType; returns null when nothing matches.
        /// </summary>
        public T_MEASUREMENT Get_MeasurementObject(T_MEASUREMENT start_item, uint address_offset)
        {
            uint address = start_item.Get_ECU_ADDRESS__Address() + address_offset;

            foreach (T_MEASUREMENT item in this.MeasurementObjects.Values)
            {
                if (item.Get_ECU_ADDRESS__Address() == address &&
                    item.P_DataType == start_item.P_DataType &&
                    item.Get_BitMask() == start_item.Get_BitMask() &&
                    item.P_Conversion == start_item.P_Conversion)
                {
                    return item;
                }
            }

            return null;
        }

        /// <summary>
        /// Used to measure how long each loading step takes.
        /// </summary>
        private Stopwatch stopWatch = new Stopwatch();

        // -------------------------------------------------------------- //    

        public  static IProgressReporter _progress_reporter = null;
        /// <summary>
        /// Title text passed to the reporter with every progress step.
        /// </summary>
        private string loadString = "Loading ASAP2 file...";

        /// <summary>
        /// Reset before Start, so each step's elapsed time covers only that step.
        /// </summary>
        private void StartStopWatch()
        {
            stopWatch.Reset();
            stopWatch.Start();
        }

        /// <summary>
        /// Stops the step timer and, when a reporter is set, sends the step label and milliseconds
        /// through report_format. With the default format, the label is left-aligned in 30
        /// characters and the milliseconds are right-aligned in 5.
        /// </summary>
        private void PerformReport(string format_arg)
        {
            stopWatch.Stop();
            if (_progress_reporter != null)
            {
                // loadCurrent is incremented only here, so it counts up only while a reporter
                // exists.
                _progress_reporter.ReportProgress(loadString, loadLength, ++loadCurrent, string.Format(report_format, format_arg, stopWatch.ElapsedMilliseconds));
            }
        }

        /// <summary>
        /// Set from the constructor argument before the first report.
        /// </summary>
        private string report_format = null;
        /// <summary>
        /// Matches the eleven PerformReport calls in the constructor: words, A2L_File, module init
        /// and the eight sections.
        /// </summary>
        private int loadLength = 11;
        /// <summary>
        /// Reset to 0 by the constructor so a new load starts counting from the beginning.
        /// </summary>
        private int loadCurrent = 0;

        #endregion

        /// <summary>
        /// Byte order given to the constructor. The same flag is also passed straight to the
        /// MEASUREMENT, AXIS_PTS and CHARACTERISTIC initializers.
        /// </summary>
        [JsonIgnore]
        public bool LeastSignificantByteFirst
        {
            get;
            private set;
        } = true;

        // -------------------------------------------------------------- //    

        public ASAP2(String text, String module_ident, Boolean least_significant_byte_first, IProgressReporter progress_reporter = null, string default_report_format = "{0,-30} {1,5} ms")
        {
            this.LeastSignificantByteFirst = least_significant_byte_first;

            // The reporter field is static, so every ASAP2 instance shares it and the most recent
            // construction replaces it.
            _progress_reporter = progress_reporter;
            report_format = default_report_format;

            loadCurrent = 0;    

            Stopwatch totalStopWatch = new Stopwatch();
            totalStopWatch.Reset();
            totalStopWatch.Start();

            StartStopWatch();

            // Quoted strings come back as single words without their quotes, so later parsing sees
            // names with spaces as one token.
            List<string> words = Common.GetWords(text).ToList<string>();

            PerformReport("<<< Get words >>>");

            StartStopWatch();

            // -------------------------------------------------------------- //    
            // --- Create A2L_FILE, PROJECT, MODULE objects + Logger
            // -------------------------------------------------------------- //    

            this.A2L_File = SectionHelper.ProcessWords(words);

            // create logger object
            this.Logger = new Logger(A2L_File.GetParam_ASAP2_VERSION().ToString());

            // get module object
            this.Module = A2L_File.GetParam_PROJECT().GetParam_MODULE(module_ident);

            PerformReport("<<< A2L_File >>>");

            StartStopWatch();

            // The module's own components are initialized before any per-object InitComponents
            // call below.
            this.Module.InitComponents();

            PerformReport("<<< module_InitComponents >>>");

            #region COMPU_METHOD

            StartStopWatch();

            // Each section follows the same pattern: add a Logger section, find the longest name,
            // then write one line per item padded to that width, and store the text as the
            // section's content.
            this.Logger.AddSection("COMPU_METHOD");

            // get longest string (length) of relevant fields
            int length = 0;
            // The width pass runs before formatting so every line uses one column width. An empty
            // dictionary leaves it at 0, which yields the valid format "{0,-0}".
            foreach (T_COMPU_METHOD item in this.CompuMethodObjects.Values)
            {
                if (length < item.P_Name.Length)
                {
                    length = item.P_Name.Length;
                }
            }

            StringBuilder sb = new StringBuilder();

            foreach (T_COMPU_METHOD item in this.CompuMethodObjects.Values)
            {
                // Each COMPU_METHOD is initialized against the module before its conversion type
                // is logged.
                item.InitComponents(this.Module);

                // The width is built into the format string, so a longest name of 12 gives
                // "{0,-12} {1}".
                sb.AppendLine(String.Format("{0,-" + length.ToString() + "} {1}",
                    item.P_Name,
                    item.P_ConversionType.ToString()));
            }

            this.Logger.SetLastSectionText(sb.ToString());


            PerformReport("<<< COMPU_METHOD >>>");

            #endregion

            #region COMPU_TAB

            StartStopWatch();

            this.Logger.AddSection("COMPU_TAB");

            length = 0;

            foreach (T_COMPU_TAB item in this.CompuTabObjects.Values)
            {
                if (length < item.P_Name.Length)
                {
                    length = item.P_Name.Length;
                }
            }

            sb = new StringBuilder();

            // COMPU_TAB entries are only logged here; this constructor makes no InitComponents
            // call for them.
            foreach (T_COMPU_TAB item in this.CompuTabObjects.Values)
            {
                sb.AppendLine(String.Format("{0,-" + length.ToString() + "} {1}", item.P_Name, item.P_ConversionType.ToString()));
            }

            this.Logger.SetLastSectionText(sb.ToString());


            PerformReport("<<< COMPU_TAB >>>");

            #endregion

            #region MEASUREMENT

            StartStopWatch();

            this.Logger.AddSection("MEASUREMENT");

            length = 0;
            foreach (T_MEASUREMENT item in this.MeasurementObjects.Values)
            {
                if (length < item.P_Name.Length)
                {
                    length = item.P_Name.Length;
                }
            }

            sb = new StringBuilder();

            foreach (T_MEASUREMENT item in this.MeasurementObjects.Values)
            {
                // Any exception from initializing or formatting a measurement is rethrown as a
                // plain Exception whose message carries the item's name, which stops the whole
                // load.
                try
                {
                    item.InitComponents(this.Module, least_significant_byte_first);
                    // X8 prints the ECU address as eight hex digits, so address 0x401A2C is
                    // written as 0x00401A2C.
                    sb.AppendLine(String.Format("{0,-" + length.ToString() + "} 0x{1,8:X8} 0x{2,2:X2} / 0x{3,2:X2} / {4} / {5}",
                        new object[]{
                        item.P_Name,
                        item.Get_ECU_ADDRESS__Address(),
                        item.Get_DataType_Size(),
                        item.Get_DataType_String(),
                        item.Get_FormatString(),
                        item.P_Conversion}));
                }
                catch (Exception)
                {
                    throw new Exception("Exception in StdAxisCollection: " + item.P_Name);
                }
            }

            this.Logger.SetLastSectionText(sb.ToString());

            PerformReport("<<< MEASUREMENT >>>");

            #endregion

            #region AXIS_PTS

            StartStopWatch();

            this.Logger.AddSection("AXIS_PTS");

            length = 0;
            foreach (T_AXIS_PTS item in this.AxisPointsObjects.Values)
            {
                if (length < item.P_Name.Length)
                {
                    length = item.P_Name.Length;
                }
            }
            sb = new StringBuilder();

            foreach (T_AXIS_PTS item in this.AxisPointsObjects.Values)
            {
                try
                {
                    item.InitComponents(this.Module, least_significant_byte_first);
                    sb.AppendLine(String.Format("{0,-" + length.ToString() + "} 0x{1:X8} 0x{2:X2} / {3} / {4}",
                       new Object[] { item.P_Name, item.P_Address, item.Get_RECORD_LAYOUT__DataType_Size(), item.Get_FormatString(), item.P_Conversion }));
                }
                catch (Exception)
                {
                }
            }

            this.Logger.SetLastSectionText(sb.ToString());

            PerformReport("<<< AXIS_PTS >>>");

            #endregion
            #region RECORD_LAYOUT

            StartStopWatch();

            this.Logger.AddSection("RECORD_LAYOUT");

            length = 0;
            foreach (T_RECORD_LAYOUT item in this.RecordLayoutObjects.Values)
            {
                if (length < item.P_Name.Length)
                {
                    length = item.P_Name.Length;
                }
            }
            sb = new StringBuilder();

            foreach (T_RECORD_LAYOUT item in this.RecordLayoutObjects.Values)
            {
                // Record layouts are initialized against the module before their data-structure
                // keyword is logged.
                item.InitComponents(this.Module);
                sb.AppendLine(string.Format(@"{0,-" + length.ToString() + "} {1}", item.P_Name, item.Get_DataStructure_KeyWord_String()));
            }
            this.Logger.SetLastSectionText(sb.ToString());

            PerformReport("<<< RECORD_LAYOUT >>>");

            #endregion
            #region CHARACTERISTIC

            StartStopWatch();

            this.Logger.AddSection("CHARACTERISTIC");

            length = 0;
            foreach (T_CHARACTERISTIC item in this.AdjustableObjects.Values)
            {
                if (length < item.P_Name.Length)
                {
                    length = item.P_Name.Length;
                }
            }
            sb = new StringBuilder();

            foreach (T_CHARACTERISTIC item in this.AdjustableObjects.Values)
            {
                try
                {
                    // A failing characteristic ends construction with an exception naming the
                    // item, before its log line is written.
                    item.InitComponents(this.Module, least_significant_byte_first);
                }
                catch (Exception)
                {
                    throw new Exception("Exception in StdAxisCollection: " + item.P_Name);
                }
                sb.AppendLine(String.Format("{0,-" + length.ToString() + "} 0x{1,8:X8} 0x{2,2:X2} / {3} / {4} / {5}",
                    new object[]{
                        item.P_Name,
                        item.P_Address,
                        item.Get_RECORD_LAYOUT__DataType_Size(),
                        item.Get_Type_String(),
                        item.Get_FormatString(),
                        item.P_Conversion}));

                // The log line has already been appended, so a characteristic of any type other
                // than these five still appears in the log before the exception ends the load.
                switch (item.P_Type)
                {
                    case E_Type.Values.T_CURVE:
                    case E_Type.Values.T_MAP:
                    case E_Type.Values.T_CUBOID:
                    case E_Type.Values.T_VALUE:
                    case E_Type.Values.T_VAL_BLK:
                        {
                            break;
                        }
                    default:
                        {
                            throw new Exception(item.P_Type.ToString() + " not implemented in ASAP2.CS");
                        }
                }

            }

            this.Logger.SetLastSectionText(sb.ToString());
            PerformReport("<<< CHARACTERISTIC >>>");
            #endregion
            #region FUNCTION

            StartStopWatch();

            this.Logger.AddSection("FUNCTION");

            length = 0;
            foreach (T_FUNCTION item in this.Functions.Values)
            {
                if (length < item.P_Name.Length)
                {
                    length = item.P_Name.Length;
                }
            }

            sb = new StringBuilder();

            foreach (T_FUNCTION item in this.Functions.Values)
            {
                item.InitComponents(this.Module);
                sb.AppendLine(String.Format("{0,-" + length.ToString() + "}",
                   new Object[] { item.P_Name }));
            }

            this.Logger.SetLastSectionText(sb.ToString());


            PerformReport("<<< FUNCTION >>>");

            #endregion
            #region GROUP

            StartStopWatch();

            this.Logger.AddSection("GROUP");

            length = 0;
            foreach (T_GROUP item in this.Groups.Values)
            {
                // Groups are aligned by P_GroupName, not P_Name.
                if (length < item.P_GroupName.Length)
                {
                    length = item.P_GroupName.Length;
                }
            }

            sb = new StringBuilder();

            foreach (T_GROUP item in this.Groups.Values)
            {
                item.InitComponents(this.Module);
                sb.AppendLine(String.Format("{0,-" + length.ToString() + "}",
                   new Object[] { item.P_GroupName }));
            }

            this.Logger.SetLastSectionText(sb.ToString());

            PerformReport("<<< GROUP >>>");

            #endregion

            // -------------------------------------------------------------- //    

            totalStopWatch.Stop();
            // Converts milliseconds to seconds; 2350 ms becomes 2.35.
            this.ProcessTime = totalStopWatch.ElapsedMilliseconds / 1000.0;

        }



    }

    #endregion

}

#endregion
