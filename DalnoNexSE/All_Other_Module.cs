/*
 * Defines a property-grid selector for which cycloidal fields to annotate, plus a static module of
 * shared state and helpers. AnnotationCycloidal holds nine boolean flags that are shown in a
 * sorted grid. CreateAnnotationString turns the enabled flags into one text line each, and passes
 * each label through Default1.CadCase, which reads the shared objOptions. Default1 holds
 * process-wide fields (options, registration, active object, unit labels, conversion constants)
 * and helpers. These helpers build option folders, rewrite legacy text inside files through
 * ConvertCI and ConvertFile, parse numbers written with a comma or point decimal, and classify the
 * object currently active in DefaultGTX.objDraviRix.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Keys = System.Windows.Forms.Keys;

namespace DalnoNexSE
{
    /// <summary>
    /// The PropertySorter type converter orders the grid by each property's PropertyOrder value
    /// rather than by declaration order. With the numbers below, Tangency (0) comes first and r1
    /// (21) sits between Eccentric_Radius (20) and Pin_Diameter (22).
    /// </summary>
    [Serializable()]
    [System.ComponentModel.TypeConverter(typeof(DalnoNexSE.OrderedPropertyGrid.PropertySorter))]
    public class AnnotationCycloidal
    {
        private bool m_blnTangency;
        [System.ComponentModel.Category("a Cycloidal")]
        [DalnoNexSE.OrderedPropertyGrid.PropertyOrder(0)]
        [System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")]
        public bool Tangency
        {
            get
            {
                return m_blnTangency;
            }

            set
            {
                m_blnTangency = value;
            }
        }

        private bool m_blnNumberOfLobes;
        [System.ComponentModel.Category("a Cycloidal")]
        [DalnoNexSE.OrderedPropertyGrid.PropertyOrder(10)]
        [System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")]
        public bool Number_of_Lobes
        {
            get
            {
                return m_blnNumberOfLobes;
            }

            set
            {
                m_blnNumberOfLobes = value;
            }
        }

        private bool m_blnRatio;
        [System.ComponentModel.Category("a Cycloidal")]
        [DalnoNexSE.OrderedPropertyGrid.PropertyOrder(12)]
        [System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")]
        public bool Ratio
        {
            get
            {
                return m_blnRatio;
            }

            set
            {
                m_blnRatio = value;
            }
        }

        private bool m_blnEccentricRadius;
        [System.ComponentModel.Category("a Cycloidal")]
        [DalnoNexSE.OrderedPropertyGrid.PropertyOrder(20)]
        [System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")]
        public bool Eccentric_Radius
        {
            get
            {
                return m_blnEccentricRadius;
            }

            set
            {
                m_blnEccentricRadius = value;
            }
        }

        private bool m_blnPinDiameter;
        [System.ComponentModel.Category("a Cycloidal")]
        [DalnoNexSE.OrderedPropertyGrid.PropertyOrder(22)]
        [System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")]
        public bool Pin_Diameter
        {
            get
            {
                return m_blnPinDiameter;
            }

            set
            {
                m_blnPinDiameter = value;
            }
        }

        private bool m_blnPitchDiameter;
        [System.ComponentModel.Category("a Cycloidal")]
        [DalnoNexSE.OrderedPropertyGrid.PropertyOrder(23)]
        [System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")]
        public bool Pitch_Diameter
        {
            get
            {
                return m_blnPitchDiameter;
            }

            set
            {
                m_blnPitchDiameter = value;
            }
        }

        private bool m_blnThickness;
        [System.ComponentModel.Category("a Cycloidal")]
        [DalnoNexSE.OrderedPropertyGrid.PropertyOrder(27)]
        [System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")]
        public bool Thickness
        {
            get
            {
                return m_blnThickness;
            }

            set
            {
                m_blnThickness = value;
            }
        }

        private bool m_blnr1;
        [System.ComponentModel.Category("a Cycloidal")]
        [DalnoNexSE.OrderedPropertyGrid.PropertyOrder(21)]
        [System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")]
        public bool r1
        {
            get
            {
                return m_blnr1;
            }

            set
            {
                m_blnr1 = value;
            }
        }

        private bool m_blnr2;
        [System.ComponentModel.Category("a Cycloidal")]
        [DalnoNexSE.OrderedPropertyGrid.PropertyOrder(24)]
        [System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")]
        public bool r2
        {
            get
            {
                return m_blnr2;
            }

            set
            {
                m_blnr2 = value;
            }
        }

        private bool[] m_blnStream;

        /// <summary>
        /// Every flag starts true, so a freshly built selector emits a line for each field that
        /// CreateAnnotationString knows about.
        /// </summary>
        public AnnotationCycloidal()
        {
            m_blnTangency = true;
            m_blnNumberOfLobes = true;
            m_blnRatio = true;
            m_blnEccentricRadius = true;
            m_blnPinDiameter = true;
            m_blnPitchDiameter = true;
            m_blnThickness = true;
            m_blnr1 = true;
            m_blnr2 = true;
            // Allocated with eleven entries, all false; nothing in this class reads or writes the
            // array afterwards.
            m_blnStream = new bool[11];
        }

        /// <summary>
        /// Emits lines in a fixed order (eccentric radius, lobes, pin, pitch, r1, r2, thickness,
        /// tangency) that is independent of the grid order. Each line is the label padded to 25
        /// characters and passed through CadCase, then strHeader verbatim, then the field name in
        /// double quotes, then CRLF. With only r1 enabled and header H, the result is "r1:" plus 22
        /// spaces, then H"r1", then CRLF. With every flag false the result is an empty string.
        /// </summary>
        public string CreateAnnotationString(string strHeader)
        {
            string CreateAnnotationStringRet = default;

            string str;
            short shtLength;
            str = "";
            // The longest label, "Eccentric Radius:", is 17 characters, so 25 leaves room for
            // every label and makes strHeader start at column 26 on each line.
            shtLength = 25;
            if (Eccentric_Radius)
            {
                // Padding happens before CadCase, so uppercasing cannot change the column where
                // strHeader begins.
                str = str + Default1.CadCase("Eccentric Radius:".PadRight((int)shtLength)) + strHeader + @"""Eccentric Radius""" + "\r\n";
            }

            if (Number_of_Lobes)
            {
                str = str + Default1.CadCase("Lobes:".PadRight((int)shtLength)) + strHeader + @"""Lobes""" + "\r\n";
            }

            if (Pin_Diameter)
            {
                str = str + Default1.CadCase("Pin Diameter:".PadRight((int)shtLength)) + strHeader + @"""Pin Diameter""" + "\r\n";
            }

            if (Pitch_Diameter)
            {
                str = str + Default1.CadCase("Pitch Diameter:".PadRight((int)shtLength)) + strHeader + @"""Pitch Diameter""" + "\r\n";
            }

            if (r1)
            {
                str = str + Default1.CadCase("r1:".PadRight((int)shtLength)) + strHeader + @"""r1""" + "\r\n";
            }

            if (r2)
            {
                str = str + Default1.CadCase("r2:".PadRight((int)shtLength)) + strHeader + @"""r2""" + "\r\n";
            }

            if (Thickness)
            {
                str = str + Default1.CadCase("Thickness:".PadRight((int)shtLength)) + strHeader + @"""Thickness""" + "\r\n";
            }

            if (Tangency)
            {
                str = str + Default1.CadCase("Tangency:".PadRight((int)shtLength)) + strHeader + @"""Tangency""" + "\r\n";
            }

            CreateAnnotationStringRet = str;
            return CreateAnnotationStringRet;
        }
    }

    internal static partial class Default1
    {
        /// <summary>
        /// Default1 is static, so these fields are shared by all code in the process with no
        /// locking; a value set by one caller is what every later call here sees.
        /// </summary>
        public static bool blnCAD_Functions_Disabled = false;

        public static Registration objRegistration = new Registration();

        public static Microsoft.VisualBasic.Collection colGears = new Microsoft.VisualBasic.Collection();

        /// <summary>
        /// Declared without an initializer, so it stays null until some caller assigns it; the same
        /// holds for objBaseModel, objActiveComponent and objActivePosition.
        /// </summary>
        public static object objCadAssy;

        public static AssemblyGTX objAssemblyDraviRix = new AssemblyGTX();

        public const string strDalnoNex = "DalnoNexSE";

        public static string strPartExtension = ".par";
        public static string strAssemblyExtension = ".asm";

        public static bool AddingNewComponent = false;

        public static bool CreatingNewComponent = false;
        public static SolidEdgePart.Model objBaseModel;

        public static object objActiveComponent;

        public static AssyPosition objActivePosition;

        /// <summary>
        /// 25.4 is millimetres per inch and 0.0254 is metres per inch, so an inch value multiplied
        /// by these gives millimetres or metres.
        /// </summary>
        public const double m254 = 25.4d;
        public const double m0254 = 0.0254d;

        /// <summary>
        /// Multiplying degrees by this gives radians, for example 90 * Degree = PI / 2.
        /// </summary>
        public const double Degree = Math.PI / 180.0d;

        /// <summary>
        /// One full turn in radians, used where an angle must wrap around a circle.
        /// </summary>
        public const double PI2 = Math.PI * 2.0d;

        public const int intAlpha = 120;

        public static Options objOptions = new Options();

        public static frmCadEditModels objEditComp = new frmCadEditModels();

        public static bool blnMouseDownSmoothing;

        public static string Weight_Units = "gram";
        public static string Spring_Units = "gram/mm";
        public static string Velocity_Units = "mm/sec";

        public static string Angle_Units = "deg";

        public static string varRetString;

        public static SystemPens PenHidden;

        /// <summary>
        /// Convert.ToChar treats 181 as a UTF-16 code unit, while Strings.Chr below converts
        /// through the current ANSI code page, so um and _Micro can differ on systems whose code
        /// page maps 181 differently.
        /// </summary>
        public static string um = Conversions.ToString(Convert.ToChar(181)) + "m";
        public static Color vbWhite = Color.White;
        public static string _Micro = Conversions.ToString(Strings.Chr(181));
        public static string _Diameter = Conversions.ToString(Strings.Chr(248));

        /// <summary>
        /// Builds the Documents\DalnoNex\&lt;major version&gt; folder path and creates it on
        /// demand, so callers can write into it without checking. With major version 3 the result
        /// ends in \DalnoNex\3. CreateDirectory also creates any missing parent folders, and its
        /// exceptions reach the caller.
        /// </summary>
        public static string Path_Options()
        {
            string Path_OptionsRet = default;

            string strTemp;
            strTemp = My.MyProject.Computer.FileSystem.SpecialDirectories.MyDocuments + @"\DalnoNex";
            strTemp = strTemp + @"\" + My.MyProject.Application.Info.Version.Major.ToString();
            if (!System.IO.Directory.Exists(strTemp))
            {
                System.IO.Directory.CreateDirectory(strTemp);
            }

            Path_OptionsRet = strTemp;
            return Path_OptionsRet;
        }

        /// <summary>
        /// Derives a folder from CommonAppDataPath and creates it if missing. When the path
        /// contains "\20", everything from that backslash on is cut and replaced by "\" plus the
        /// major version, so a path ending in \Product\2021.0.0.0 becomes \Product\&lt;major&gt;.
        /// Without "\20" the full path is kept.
        /// </summary>
        public static string Path_Options_Old()
        {
            string Path_OptionsRet = default;

            string strTemp;
            strTemp = Application.CommonAppDataPath;
            // this is somewhat complicated because the company name lost its trailing period
            // in later releases
            // this code assumes Common Application Data eventually will be migrated
            strTemp = Strings.Replace(strTemp, "Oblavio, Inc.", "Oblavio, Inc", 1, -1, CompareMethod.Binary);
            if (Strings.InStr(strTemp, @"\20", CompareMethod.Binary) != 0)
            {
                // InStr is 1-based, so taking InStr - 1 characters keeps the text up to but not
                // including the backslash.
                strTemp = Strings.Left(strTemp, Strings.InStr(strTemp, @"\20", CompareMethod.Binary) - 1);
                strTemp = strTemp + @"\" + My.MyProject.Application.Info.Version.Major.ToString();
            }

            if (!System.IO.Directory.Exists(strTemp))
            {
                System.IO.Directory.CreateDirectory(strTemp);
            }

            Path_OptionsRet = strTemp;
            return Path_OptionsRet;
        }

        /// <summary>
        /// Only raises flags: Recalculate on eleven shared DefaultGTX objects, and RecalculateMTT
        /// on the first two spur gears as well. Any work triggered by these flags happens wherever
        /// they are read.
        /// </summary>
        public static void RecalculateALL()
        {
            DefaultGTX.objBevel01.Recalculate = true;
            DefaultGTX.objBevel02.Recalculate = true;
            DefaultGTX.objGearBelt01.Recalculate = true;
            DefaultGTX.objSplineEXT.Recalculate = true;
            DefaultGTX.objSplineINT.Recalculate = true;
            DefaultGTX.objSpurGear1.Recalculate = true;
            DefaultGTX.objSpurGear2.Recalculate = true;
            DefaultGTX.objSpurGear3.Recalculate = true;
            DefaultGTX.objSpurGear4.Recalculate = true;
            DefaultGTX.objSpurGear2.RecalculateMTT = true;
            DefaultGTX.objSpurGear1.RecalculateMTT = true;
            DefaultGTX.objWormHelical.Recalculate = true;
            DefaultGTX.objCycloidalSet.Recalculate = true;
        }

        /// <summary>
        /// Applies a chain of case-sensitive text substitutions and reports whether any of them
        /// fired. strOUT always receives the text, changed or not, while the caller's own string is
        /// untouched because strIN is passed by value. The first step removes a null m_SortVersion
        /// element, and the rest rename path tokens.
        /// </summary>
        public static bool ConvertCI(string strIN, ref string strOUT)
        {
            bool ConvertCIRet = default;

            bool blnChange;
            blnChange = false;
            if (Strings.InStr(strIN, "<m_SortVersion xsi:null=\"1\"/>", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace("<m_SortVersion xsi:null=\"1\"/>", "");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalnoNex/", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalnoNex/", @"/DalnoNexSE/");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalleRia/", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalleRia/", @"/DalnoNexSE/");
                blnChange = true;
            }

            // Order matters here: each replacement feeds the tests below it. For example,
            // "/DalnoNex%" first becomes the SE token with the earliest suffix, which later steps
            // rewrite twice more. Every recognised token therefore ends at the last suffix the
            // chain produces. Reordering these blocks would leave files stuck at an intermediate
            // suffix.
            if (Strings.InStr(strIN, @"/DalnoNex%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace("/DalnoNex%", @"/DalnoNexSE-2019%");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalnoNexSE%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalnoNexSE%", @"/DalnoNexSE-2019%");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalnoNex-2019%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalnoNex-2019%", @"/DalnoNexSE-2019%");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalleRia-2019%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalleRia-2019%", @"/DalnoNexSE-2019%");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalnoNex%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalnoNex%", @"/DalnoNexSE-2020%");
                blnChange = true;
            }

            // From here on, tokens already carrying the SE prefix are advanced suffix by suffix,
            // so a file converted under an earlier suffix still reaches the latest one in a single
            // call.
            if (Strings.InStr(strIN, @"/DalnoNexSE-2019%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalnoNexSE-2019%", @"/DalnoNexSE-2020%");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalnoNex-2019%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalnoNex-2019%", @"/DalnoNexSE-2020%");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalleRia-2019%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalleRia-2019%", @"/DalnoNexSE-2020%");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalnoNex-2020%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalnoNex-2020%", @"/DalnoNexSE-2020%");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalleRia-2020%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalleRia-2020%", @"/DalnoNexSE-2020%");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalnoNexSE-2020%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalnoNexSE-2020%", @"/DalnoNexSE-2021%");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalnoNex-2020%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalnoNex-2020%", @"/DalnoNexSE-2021%");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalleRia-2020%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalleRia-2020%", @"/DalnoNexSE-2021%");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalnoNex-2021%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalnoNex-2021%", @"/DalnoNexSE-2021%");
                blnChange = true;
            }

            if (Strings.InStr(strIN, @"/DalleRia-2021%", CompareMethod.Binary) != 0)
            {
                strIN = strIN.Replace(@"/DalleRia-2021%", @"/DalnoNexSE-2021%");
                blnChange = true;
            }

            strOUT = strIN;
            ConvertCIRet = blnChange;
            return ConvertCIRet;
        }

        /// <summary>
        /// Rewrites a file in place only when ConvertCI reports a change, so unchanged files keep
        /// their timestamp and contents. The whole text is read and the reader is closed before the
        /// writer opens the same path with append set to false, which overwrites the file.
        /// </summary>
        public static void ConvertFile(string myFile)
        {
            System.IO.StreamReader objTextFile = null;
            // Only the open is guarded. If it throws, the error is recorded and cleared and the
            // method returns without touching the file, but errors while reading or writing still
            // propagate.
            try
            {
                objTextFile = My.MyProject.Computer.FileSystem.OpenTextFileReader(myFile);
            }
            catch (Exception exc)
            {
                ProjectData.SetProjectError(exc);
                if (objTextFile is object)
                {
                    objTextFile.Close();
                }

                ProjectData.ClearProjectError();
                return;
            }

            string strIN, strOUT;
            strIN = objTextFile.ReadToEnd();
            strOUT = "";
            objTextFile.Close();
            if (ConvertCI(strIN, ref strOUT))
            {
                System.IO.StreamWriter objNewTextFile;
                objNewTextFile = My.MyProject.Computer.FileSystem.OpenTextFileWriter(myFile, false);
                objNewTextFile.Write(strOUT);
                objNewTextFile.Close();
                objNewTextFile = null;
            }
        }

        /// <summary>
        /// Copies five gear-geometry values from a CompanyStandard entry onto the spur. The index
        /// is assigned before ReadCoefficients runs, and the copied fields are whatever that call
        /// leaves on objCS.
        /// </summary>
        public static void AssignCoefficients(Spur objSpur, short Index)
        {
            CompanyStandard objCS = new CompanyStandard();
            objCS.intIndex = Index;
            objCS.ReadCoefficients();
            objSpur.dblAddendumCoef = objCS.dblAddendumCoefficient;
            objSpur.dblClearanceCoef = objCS.dblClearanceCoefficient;
            objSpur.dblClearanceAdditional = objCS.dblClearanceAdditional;
            objSpur.dblFilletCoef = objCS.dblFilletCoefficient;
            objSpur.dblPressureAngle = objCS.dblPressureAngle;
        }

        /// <summary>
        /// Parses a plain number and rewrites StringInOut in a fixed number of decimals. Pass
        /// reports success, and on failure StringInOut and ExtractedValue are left as they were.
        /// Example with Places 2: "-,5" becomes "-0,5", then "-0.5", then -0.5, and is formatted
        /// back as -0.50 using the current culture's separator.
        /// </summary>
        public static void ExtractSimpleValue(ref string StringInOut, ref double ExtractedValue, short Places, ref bool Pass)
        {
            string strDecimal = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            int u;
            string strFormula;
            int intCount;
            strFormula = "###0.";
            intCount = Places;
            // Appends one zero per requested place, so Places 3 gives the pattern "###0.000".
            for (u = 1; u <= intCount; u++)
                strFormula += "0";

            // A leading "-," or "-." gets a zero inserted so the sign is followed by a digit
            // before the numeric test and Val run.
            if (Operators.CompareString(Strings.Left(StringInOut, 2), "-,", false) == 0)
            {
                StringInOut = "-0," + Strings.Right(StringInOut, Strings.Len(StringInOut) - 2);
            }

            if (Operators.CompareString(Strings.Left(StringInOut, 2), "-.", false) == 0)
            {
                StringInOut = "-0." + Strings.Right(StringInOut, Strings.Len(StringInOut) - 2);
            }

            // IsNumeric uses the current culture, but Val below only understands a point. Every
            // comma is therefore turned into a point between the two checks.
            if (Versioned.IsNumeric(StringInOut) == true)
            {
                int intLength = Strings.Len(StringInOut);
                for (u = 1; u <= intLength; u++)
                {
                    if (Operators.CompareString(Strings.Mid(StringInOut, u, 1), ",", false) == 0)
                    {
                        StringType.MidStmtStr(ref StringInOut, u, 1, ".");
                    }
                }

                ExtractedValue = Conversion.Val(StringInOut);
                StringInOut = Strings.Format(ExtractedValue, strFormula);
                Pass = true;
            }
            else
            {
                Pass = false;
            }
        }
        /// <summary>
        /// Evaluates one binary operation by splitting StringInOut at the last occurrence of the
        /// operator character. For "10+2.5" with Plus, the split is at position 3, giving "10" and
        /// "2.5", and the result is 12.5. If the operator is absent, Pass is false and StringInOut
        /// is left unchanged.
        /// </summary>
        public static void SimpleMathAdd(ref string StringInOut, ref double ExtractedValue, short Places, string Length_Units, ref bool Pass, MathType MT)
        {
            string str1;
            string str2;
            double dblVal1 = default;
            double dblVal2 = default;
            string strFormula;
            short shtStart, shtCount;
            shtStart = 0;
            switch (MT)
            {
                case MathType.Plus:
                    {
                        shtStart = (short)Strings.InStrRev(StringInOut, "+", -1, CompareMethod.Binary);
                        break;
                    }

                case MathType.Minus:
                    {
                        shtStart = (short)Strings.InStrRev(StringInOut, "-", -1, CompareMethod.Binary);
                        break;
                    }

                case MathType.Multiply:
                    {
                        shtStart = (short)Strings.InStrRev(StringInOut, "*", -1, CompareMethod.Binary);
                        break;
                    }

                case MathType.Divide:
                    {
                        shtStart = (short)Strings.InStrRev(StringInOut, "/", -1, CompareMethod.Binary);
                        break;
                    }
            }

            if (shtStart == 0)
            {
                Pass = false;
                return;
            }

            // Because the split uses the last occurrence, "1+2+3" gives a left part of "1+2" that
            // is handed whole to ExtractLinearValue.
            str1 = Strings.Left(StringInOut, shtStart - 1);
            str2 = Strings.Right(StringInOut, StringInOut.Length - shtStart);
            ExtractLinearValue(ref str1, ref dblVal1, Places, Length_Units, ref Pass);
            if (Pass)
            {
                // The right side is parsed only when the left succeeded, so Pass reflects the
                // first failure.
                ExtractLinearValue(ref str2, ref dblVal2, Places, Length_Units, ref Pass);
            }

            if (Pass)
            {
                switch (MT)
                {
                    case MathType.Plus:
                        {
                            ExtractedValue = (double)(dblVal1 + dblVal2);
                            break;
                        }

                    case MathType.Minus:
                        {
                            ExtractedValue = (double)(dblVal1 - dblVal2);
                            break;
                        }

                    case MathType.Multiply:
                        {
                            ExtractedValue = (double)(dblVal1 * dblVal2);
                            break;
                        }

                    case MathType.Divide:
                        {
                            // Double division does not throw: a zero divisor yields infinity or
                            // NaN, which is then formatted.
                            ExtractedValue = (double)(dblVal1 / dblVal2);
                            break;
                        }
                }

                strFormula = "###0.";
                for (shtCount = Places; shtCount >= 1; shtCount -= 1)
                    strFormula += "0";
                // Length_Units is appended to the format pattern rather than to the formatted
                // text, after the Places zeros built by the countdown loop.
                StringInOut = Strings.Format(ExtractedValue, strFormula + Length_Units);
            }
        }

        /// <summary>
        /// Formats 0.5 with the current culture and takes its second character, which is the
        /// decimal separator, for example "." from "0.5" or "," from "0,5".
        /// </summary>
        public static string DecimalSeparator()
        {
            return Strings.Mid(Conversions.ToString(0.5d), 2, 1);
        }

        /// <summary>
        /// Culture-independent numeric read. It keeps the text before the first space, turns the
        /// first comma into a point, and calls Val, which accepts only a point and stops at the
        /// first character it cannot read. So "12,5 mm" gives 12.5, and "1,234,5" gives 1.234.
        /// </summary>
        public static double ciVal(object strText)
        {
            double ciValRet = default;

            double dblRET;
            var strNew = Conversions.ToString(strText);
            long lngTest = Strings.InStr(strNew, " ", CompareMethod.Binary);
            if (lngTest > 0L)
                strNew = Strings.Left(Conversions.ToString(strText), (int)(lngTest - 1L));
            lngTest = Strings.InStr(strNew, ",", CompareMethod.Binary);
            if (lngTest > 0L)
            {
                StringType.MidStmtStr(ref strNew, (int)lngTest, 1, ".");
                dblRET = Conversion.Val(strNew);
            }
            else
            {
                dblRET = Conversion.Val(strNew);
            }

            ciValRet = dblRET;
            return ciValRet;
        }

        /// <summary>
        /// Converts stored lengths between unit systems based on the object's late-bound "inch"
        /// member. When it equals 1, values are multiplied by 0.03937008 (1/25.4); otherwise they
        /// are multiplied by 25.4, so a 10 becomes 254. The object must expose "inch", because late
        /// binding fails at run time if the member is missing.
        /// </summary>
        public static void SwitchPartScale(object myObj)
        {
            float sngScale;
            if (Operators.ConditionalCompareObjectEqual(NewLateBinding.LateGet(myObj, null, "inch", new object[] { }, null, null, null), 1, false))
            {
                // The scale is single precision, so converting one way and back need not return
                // exactly the starting double.
                sngScale = 0.03937008f;
            }
            else
            {
                sngScale = 25.4f;
            }

            if ((myObj is Spur) | (myObj is BeltPulley))
            {
            }
            else if (myObj is Sprocket)
            {
            }
            else if (myObj is GearBelt)
            {
            }
            else if ((myObj is WormGearSet) | (myObj is Bevel) | (myObj is SplineInternal) | (myObj is SplineExternal))
            {
            }
            else if (myObj is Options)
            {
                // Options is handled through late binding, reading and writing dblDefaultBoreSize
                // by name.
                NewLateBinding.LateSet(myObj, null, "dblDefaultBoreSize", new object[] { Operators.MultiplyObject(NewLateBinding.LateGet(myObj, null, "dblDefaultBoreSize", new object[] { }, null, null, null), sngScale) }, null, null);
            }
            else if (myObj is PlanetCarrier)
            {
                var withBlock2 = (PlanetCarrier)myObj;
                {
                    withBlock2.dblCarrierOD = withBlock2.dblCarrierOD * sngScale;
                    withBlock2.dblCarrierThickness = withBlock2.dblCarrierThickness * sngScale;
                }
            }
        }

        /// <summary>
        /// Maps the runtime type of the object active in DefaultGTX.objDraviRix to a category. The
        /// first matching branch wins, and a null active object matches no type test, so it falls
        /// through to Other.
        /// </summary>
        public static ComponentActiveType ComponentActive()
        {
            ComponentActiveType ComponentActiveRet = default;

            var ao = DefaultGTX.objDraviRix.ActiveObject();
            if ((ao is Spur) | (ao is BeltPulley) | (ao is Bevel) | (ao is WormGearSet) | (ao is Sprocket) | (ao is GearBelt) | (ao is SplineExternal) | (ao is SplineInternal) | (ao is PlanetCarrier) | (ao is ACMEScrewThreadSet))
            {
                ComponentActiveRet = ComponentActiveType.ComponentActive;
            }
            else if (ao is Options)
            {
                ComponentActiveRet = ComponentActiveType.Options;
            }
            else if (ao is Registration)
            {
                ComponentActiveRet = ComponentActiveType.Registration;
            }
            else if ((ao is AnnotationBeltPulley) | (ao is AnnotationBevel) | (ao is AnnotationGearBelt) | (ao is AnnotationSplineExternal) | (ao is AnnotationSplineInternal) | (ao is AnnotationSprocket) | (ao is AnnotationSpur) | (ao is AnnotationWorm) | (ao is AnnotationCycloidal) | (ao is AnnotationElliptical))
            {
                ComponentActiveRet = ComponentActiveType.AnnotationSelectorActive;
            }
            else if (ao is AssyPosition)
            {
                ComponentActiveRet = ComponentActiveType.AssyPosition;
            }
            else if (ao is AssemblyGTX)
            {
                ComponentActiveRet = ComponentActiveType.Assembly;
            }
            else
            {
                ComponentActiveRet = ComponentActiveType.Other;
            }

            return ComponentActiveRet;
        }

        /// <summary>
        /// Applied to annotation labels; it reads the shared objOptions at each call, so changing
        /// that option affects the next string built, not ones already built.
        /// </summary>
        public static string CadCase(string strIN)
        {
            string CadCaseRet = default;
            if (objOptions.Display_Annotations_in_Upper_Case)
            {
                CadCaseRet = Strings.UCase(strIN);
            }
            else
            {
                CadCaseRet = strIN;
            }

            return CadCaseRet;
        }
    }
}
