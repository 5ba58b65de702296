' Maps a firmware identifier string to a vehicle label, a picture, an upgrade target and, for some
' identifiers, a table of integer settings with a calibration byte array. The string constructor
' trims the identifier and picks one Select Case branch. That branch fills the private fields
' behind the properties, and Title is then built from the label and the identifier. Each nested
' Params class implements IParams through field initializers and a constructor that loads a
' resource. Two of these classes inherit another table: one changes nothing, the other overrides
' four numbers and the calibration array. Callers should check ParamsFound before reading Params,
' because Params stays Nothing for identifiers without a table.
Namespace CALRIMEX
    Public Class FirmwareInfo


        ''' <summary>
        ''' Property-only contract that each per-firmware table implements. FirmwareInfo stores one
        ''' instance in Params and reads none of its members itself. Every member is read-write, so
        ''' a caller can alter a table after the constructor has chosen it, and the change stays in
        ''' that one instance.
        ''' </summary>
        Public Interface IParams
            ''' <summary>
            ''' The four TestRange members come first. Each table builds them from two numbers with
            ''' the smaller one first.
            ''' </summary>
            Property RpmTestRange1() As TestRange
            Property RpmTestRange2() As TestRange
            Property StepperTestRange1() As TestRange
            Property StepperTestRange2() As TestRange

            ''' <summary>
            ''' ParNimp through VarAdpOl are plain integers whose values differ from table to table.
            ''' Several tables hold -1 in some of them, so code reading them cannot assume a
            ''' non-negative value.
            ''' </summary>
            Property ParNimp() As Integer
            Property VarFlags0 As Integer
            Property VarLambda() As Integer
            Property VarPosStepper() As Integer
            Property VarRpm() As Integer
            Property VarTps() As Integer
            Property VarWaterTemp() As Integer
            Property VarFaultFreez() As Integer
            Property VarDefault() As Integer
            Property VarModMot() As Integer
            Property VarRegione() As Integer
            Property VarFaultType() As Integer
            Property ParDeleteErr() As Integer
            Property ParAdpDef() As Integer
            Property ParAdpOl() As Integer
            Property ParAdpOlL() As Integer
            Property ParAngMin() As Integer
            Property ParDeltaMin() As Integer
            ''' <summary>
            ''' The only member typed UShort. The tables hold 174 and 123, which fit easily in its 0
            ''' to 65535 range.
            ''' </summary>
            Property ParAngMinValue() As UShort
            Property VarDeltaMin() As Integer
            Property VarAdpDef() As Integer
            Property VarAdpOl() As Integer
            ''' <summary>
            ''' Each table fills this from a project resource in its constructor. The getter returns
            ''' the array reference itself, so changes made by a caller show up in the table.
            ''' </summary>
            Property Calib() As Byte()
        End Interface


        ''' <summary>
        ''' Assigned only by the string constructor for identifiers that have a table, or later
        ''' through the Params setter. Otherwise it keeps the default Nothing.
        ''' </summary>
        Dim mParams As IParams
        ''' <summary>
        ''' Stays False after the parameterless constructor and for every identifier without a
        ''' table. The setter does not check that Params agrees with it.
        ''' </summary>
        Dim mParamsFound As Boolean

        ''' <summary>
        ''' Left Nothing by the parameterless constructor and set to "" for unrecognised
        ''' identifiers. It holds a label for the nine identifiers listed in the Select Case.
        ''' </summary>
        Dim mVehicleName As String
        ''' <summary>
        ''' Holds a picture only for DPE20196_SX1A, DPE20196_SX2A, DPLS100_200 and DPLS002_200. The
        ''' other identifiers leave it Nothing, so display code must handle Nothing even when a
        ''' table exists.
        ''' </summary>
        Dim mVehicleImage As Bitmap
        ''' <summary>
        ''' Composed once, at the end of the string constructor. It stays Nothing after the
        ''' parameterless constructor and for unrecognised identifiers, and later writes to
        ''' VehicleName do not rebuild it.
        ''' </summary>
        Dim mTitle As String

        ''' <summary>
        ''' The initializer means this is "" rather than Nothing unless a caller assigns Nothing. A
        ''' non-empty value is always one of the identifiers the constructor's Select Case
        ''' recognises.
        ''' </summary>
        Dim mFirmwareUpdateTo As String = ""

        ''' <summary>
        ''' Plain pass-through to mParams. Assigning here leaves ParamsFound unchanged, so callers
        ''' that set one must keep the other consistent.
        ''' </summary>
        Public Property Params() As IParams
            Get
                Return mParams
            End Get
            Set(ByVal value As IParams)
                mParams = value
            End Set
        End Property

        ''' <summary>
        ''' False means Params should not be used. After the string constructor with an unknown
        ''' identifier, or with a recognised one that has no table, Params is Nothing.
        ''' </summary>
        Public Property ParamsFound() As Boolean
            Get
                Return mParamsFound
            End Get
            Set(ByVal value As Boolean)
                mParamsFound = value
            End Set
        End Property

        ''' <summary>
        ''' Several identifiers share one label. For example, DPE20196_SX1A and DPE20196_SX2A both
        ''' give "DP/DT", so the label alone cannot tell firmwares apart; Title can.
        ''' </summary>
        Public Property VehicleName() As String
            Get
                Return mVehicleName
            End Get
            Set(ByVal value As String)
                mVehicleName = value
            End Set
        End Property


        ''' <summary>
        ''' Stores whatever reference it is given. The constructor takes its pictures from
        ''' My.Resources, and this class never disposes one.
        ''' </summary>
        Public Property VehicleImage() As Bitmap
            Get
                Return mVehicleImage
            End Get
            Set(ByVal value As Bitmap)
                mVehicleImage = value
            End Set
        End Property

        ''' <summary>
        ''' Example: the argument " DPLS002_200 " produces "DP/L - DPLS002_200", with the
        ''' surrounding spaces trimmed and a spaced hyphen between the two parts.
        ''' </summary>
        Public Property Title() As String
            Get
                Return mTitle
            End Get
            Set(ByVal value As String)
                mTitle = value
            End Set
        End Property

        ''' <summary>
        ''' DPLS100_200 yields "DPLS002_200", DPTS100_200 yields "DPTS0024_SX1B", and DPTS0024_SX2A
        ''' yields "DPOS0024_SX2A". Every other identifier yields "". Each of those three targets
        ''' has a table and an empty target of its own, so following the chain ends after one step.
        ''' </summary>
        Public Property FirmwareUpdateTo() As String
            Get
                Return mFirmwareUpdateTo
            End Get
            Set(ByVal value As String)
                mFirmwareUpdateTo = value
            End Set
        End Property


        ''' <summary>
        ''' These names pair with the IParams properties of the same suffix. They are public mutable
        ''' fields assigned by both constructors, and the Lambda, DeltaMin, AdpDef and AdpOl names
        ''' differ between the two constructors.
        ''' </summary>
        Public NameVarLambda As String
        Public NameVarPosStepper As String
        Public NameVarRpm As String
        Public NameVarTps As String
        Public NameVarWaterTemp As String
        Public NameVarDeltaMin As String
        Public NameVarAdpDef As String
        Public NameVarAdpOl As String

        ''' <summary>
        ''' Units exist only for the first five names. UnitVarPosStepper is an empty string rather
        ''' than Nothing, so appending it to a value adds no text and raises no error.
        ''' </summary>
        Public UnitVarLambda As String
        Public UnitVarPosStepper As String
        Public UnitVarRpm As String
        Public UnitVarTps As String
        Public UnitVarWaterTemp As String

        ''' <summary>
        ''' Assigns only the name and unit strings. Params, VehicleName, VehicleImage and Title stay
        ''' Nothing, and FirmwareUpdateTo keeps its "" initializer, so an object built this way has
        ''' no firmware data at all.
        ''' </summary>
        Sub New()
            ' These names differ from the string constructor's: LAMBDA_C here versus O2_C there,
            ' and DELTA_MIN, ADP_DEF and ADP_OL here lack the _C suffix used there.
            NameVarLambda = "LAMBDA_C"
            NameVarPosStepper = "POS_STEPPER_C"
            NameVarRpm = "RPM_C"
            NameVarTps = "TPS_C"
            NameVarWaterTemp = "WATER_TEMP_C"
            NameVarDeltaMin = "DELTA_MIN"
            NameVarAdpDef = "ADP_DEF"
            NameVarAdpOl = "ADP_OL"

            UnitVarLambda = "V"
            UnitVarPosStepper = ""
            UnitVarRpm = "RPM"
            UnitVarTps = "V"
            UnitVarWaterTemp = "°C"

            ' Boolean fields already start as False, so this line changes nothing at run time. It
            ' only states the starting state in the code.
            ParamsFound = False
        End Sub

        ''' <summary>
        ''' Names and units are assigned before the identifier is examined, so every identifier gets
        ''' the same set. A Nothing argument throws NullReferenceException at fw.Trim, after those
        ''' assignments but before any branch runs.
        ''' </summary>
        Sub New(ByVal fw As String)

            ' Unlike the parameterless constructor, this one uses O2_C and the _C forms of the
            ' DeltaMin, AdpDef and AdpOl names. This holds whether or not the identifier is later
            ' recognised.
            NameVarLambda = "O2_C"
            NameVarPosStepper = "POS_STEPPER_C"
            NameVarRpm = "RPM_C"
            NameVarTps = "TPS_C"
            NameVarWaterTemp = "WATER_TEMP_C"
            NameVarDeltaMin = "DELTA_MIN_C"
            NameVarAdpDef = "ADP_DEF_C"
            NameVarAdpOl = "ADP_OL_C"

            UnitVarLambda = "V"
            UnitVarPosStepper = ""
            UnitVarRpm = "RPM"
            UnitVarTps = "V"
            UnitVarWaterTemp = "°C"

            ' Starts False so that only the branches which create a table turn it True. The three
            ' recognised identifiers without a table keep it False.
            ParamsFound = False

            ' Trim removes only the surrounding whitespace. The characters inside must still equal
            ' a Case label exactly, and an empty or all-blank string falls through to Case Else.
            Dim fwName As String = fw.Trim
            ' Each branch sets the found flag, label, picture and upgrade target. The branches
            ' without a table never assign mParams, so it keeps its default Nothing.
            Select Case fwName
                ' Selects Params_SB104030X2X, label "DP/DT", the dpt picture and no upgrade
                ' target.
                Case "DPE20196_SX1A"
                    mParams = New Params_SB104030X2X
                    mParamsFound = True
                    mVehicleName = "DP/DT"
                    mVehicleImage = My.Resources.dpt
                    ' Allineamento gas sinistra: viti TPS e pos stepper
                    mFirmwareUpdateTo = ""
                ' Params_SB104031X2X adds nothing to Params_SB104030X2X. This identifier therefore
                ' gets the same numbers, ranges and calibration bytes as the branch above, and
                ' only Title shows which firmware was given.
                Case "DPE20196_SX2A"
                    mParams = New Params_SB104031X2X
                    mParamsFound = True
                    mVehicleName = "DP/DT"
                    mVehicleImage = My.Resources.dpt
                    ' Allineamento gas sinistra: viti TPS e pos stepper
                    mFirmwareUpdateTo = ""
                ' Gets a table and also an upgrade target, so a caller can use this table while
                ' still offering the upgrade to DPLS002_200.
                Case "DPLS100_200"
                    mParams = New Params_SF102200X2X
                    mParamsFound = True
                    mVehicleName = "DP/L"
                    mVehicleImage = My.Resources.dps
                    ' Da aggiornare
                    mFirmwareUpdateTo = "DPLS002_200"
                ' This is the upgrade target of the branch above. Its class inherits that branch's
                ' table, changes four integers and swaps the calibration resource, and it shares
                ' the "DP/L" label and dps picture.
                Case "DPLS002_200"
                    mParams = New Params_SF102210X2X
                    mParamsFound = True
                    mVehicleName = "DP/L"
                    mVehicleImage = My.Resources.dps
                    mFirmwareUpdateTo = ""

                ' A label with no table, no picture and no upgrade target. ParamsFound is written
                ' through the property here, which has the same effect as writing mParamsFound.
                Case "DPE0024_SX2A"
                    ParamsFound = False
                    mVehicleName = "DP/T"
                    mVehicleImage = Nothing
                    ' Non posso aggiornare,
                    ' già è il massimo
                    mFirmwareUpdateTo = ""
                ' No table, but an upgrade target that does have one. That target also carries the
                ' "DP/LS 3V" label, so the label stays the same across the upgrade.
                Case "DPTS100_200"
                    ParamsFound = False
                    mVehicleName = "DP/LS 3V"
                    mVehicleImage = Nothing
                    ' DP/LS Radialmax
                    ' Da aggiornare
                    mFirmwareUpdateTo = "DPTS0024_SX1B"
                ' The only identifier that uses Params_SZ102173X1X. VehicleImage stays Nothing
                ' even though a table is found.
                Case "DPTS0024_SX1B"
                    mParams = New Params_SZ102173X1X
                    mParamsFound = True
                    mVehicleName = "DP/LS 3V"
                    mVehicleImage = Nothing
                    ' Aprilia Leonardo 100cc
                    ' DP/LS Sportmax
                    ' Aprilia Leonardo 150cc
                    ' Aprilia ETV
                    ' Eageleti
                    ' Honda
                    mFirmwareUpdateTo = ""
                ' Follows the same pattern as DPTS100_200: a label without a table, plus an
                ' upgrade target in the next branch, which carries the same label.
                Case "DPTS0024_SX2A"
                    ParamsFound = False
                    mVehicleName = "DP/LS3V T-Trike"
                    mVehicleImage = Nothing
                    ' Piaggio T-Trike
                    mFirmwareUpdateTo = "DPOS0024_SX2A"
                ' Params_SZ102191X2X holds exactly the same integers and ranges as
                ' Params_SF102200X2X. The two classes differ only in which resource fills Calib.
                Case "DPOS0024_SX2A"
                    mParams = New Params_SZ102191X2X
                    mParamsFound = True
                    mVehicleName = "DP/LS3V T-Trike"
                    mVehicleImage = Nothing
                    ' DP-OPTIMA
                    mFirmwareUpdateTo = ""
                ' Unrecognised identifier. The outputs are cleared and the constructor returns
                ' early, which skips the Title assignment below, so Title stays Nothing.
                Case Else
                    ParamsFound = False
                    mVehicleName = ""
                    mVehicleImage = Nothing
                    mFirmwareUpdateTo = ""
                    Return
            End Select
            ' Reached by all nine recognised identifiers, including the three without a table. fw
            ' is trimmed again here, which gives the same text as fwName.
            mTitle = mVehicleName & " - " & fw.Trim


        End Sub

#Region "Struttura DPE20196_SX2A"
        ''' <summary>
        ''' Inherits everything from Params_SB104030X2X, including the constructor that loads the
        ''' dpe resource. Through IParams the two classes are therefore indistinguishable. Declaring
        ''' it before its base is legal in VB.
        ''' </summary>
        Public Class Params_SB104031X2X
            Inherits Params_SB104030X2X
        End Class

#End Region

#Region "Struttura DPE20196_SX1A"
        ''' <summary>
        ''' Table used for DPE20196_SX1A and, through the subclass, DPE20196_SX2A. It is the only
        ''' table with a non-negative ParAdpOlL and a non-zero VarRpm.
        ''' </summary>
        Public Class Params_SB104030X2X
            Implements FirmwareInfo.IParams

            ''' <summary>
            ''' Field initializers run before this constructor body, so every integer below is
            ''' already set when the dpe bytes are loaded. Each new instance reads the resource
            ''' once.
            ''' </summary>
            Public Sub New()
                mCalib = My.Resources.dpe
            End Sub
            ''' <summary>
            ''' Compared with the other three tables, the second RPM range here ends at 1000 instead
            ''' of 900. The stepper ranges are 40 to 100 and 40 to 80 instead of 30 to 90 and 40 to
            ''' 70.
            ''' </summary>
            Dim mRpmTestRange1 As TestRange = New TestRange(2800, 3500)
            Dim mStepperTestRange1 As New TestRange(40, 100)
            Dim mRpmTestRange2 As TestRange = New TestRange(700, 1000)
            Dim mStepperTestRange2 As New TestRange(40, 80)

            ''' <summary>
            ''' Each range property returns the object created by this instance's initializer until
            ''' a caller assigns a different one.
            ''' </summary>
            Public Property RpmTestRange1() As TestRange Implements FirmwareInfo.IParams.RpmTestRange1
                Get
                    Return mRpmTestRange1
                End Get
                Set(ByVal value As TestRange)
                    mRpmTestRange1 = value
                End Set
            End Property

            Public Property RpmTestRange2() As TestRange Implements FirmwareInfo.IParams.RpmTestRange2
                Get
                    Return mRpmTestRange2
                End Get
                Set(ByVal value As TestRange)
                    mRpmTestRange2 = value
                End Set
            End Property

            Public Property StepperTestRange1() As TestRange Implements FirmwareInfo.IParams.StepperTestRange1
                Get
                    Return mStepperTestRange1
                End Get
                Set(ByVal value As TestRange)
                    mStepperTestRange1 = value
                End Set
            End Property

            Public Property StepperTestRange2() As TestRange Implements FirmwareInfo.IParams.StepperTestRange2
                Get
                    Return mStepperTestRange2
                End Get
                Set(ByVal value As TestRange)
                    mStepperTestRange2 = value
                End Set
            End Property


            ''' <summary>
            ''' The integer fields from here down back the IParams getters. All of them are instance
            ''' fields, so a setter changes only this object. ParNimp is 1 in every table in this
            ''' file.
            ''' </summary>
            Dim mParNimp As Integer = 1

            ' Valves
            Dim mVarFlags0 As Integer = 79

            ' Landa
            Dim mVarLambda As Integer = 12

            ' POS_STEPPER
            Dim mVarPosStepper As Integer = 20

            ' RPM
            Dim mVarRpm As Integer = 16


            ' TPS
            Dim mVarTps As Integer = 10

            ' WATER_TEMP
            Dim mVarWaterTemp As Integer = 14

            ' FAULT_FREEZ
            Dim mVarFaultFreez As Integer = 93

            ' DEFAULT
            Dim mVarDefault As Integer = 98

            ' MOD_MOT
            Dim mVarModMot As Integer = 87

            ' REGIONE
            Dim mVarRegione As Integer = 88

            ' FAULT_TYPE
            Dim mVarFaultType As Integer = -1

            ' DELETE_ERR
            Dim mParDeleteErr As Integer = 3

            ' ADP_DEF
            Dim mParAdpDef As Integer = 102

            ' ADP_OL
            Dim mParAdpOl As Integer = 134

            ''' <summary>
            ''' 135 here, one above ParAdpOl's 134. The other three tables hold -1 in this field.
            ''' </summary>
            Dim mParAdpOlL As Integer = 135


            ' ANG_MIN
            Dim mParAngMin As Integer = 113

            ' DELTA_MIN
            Dim mParDeltaMin As Integer = 17

            ' ANG_MIN_VALUE
            Dim mParAngMinValue As UShort = 174

            ' DELTA_MIN
            Dim mVarDeltaMin As Integer = 111


            ' ADP_DEF
            Dim mVarAdpDef As Integer = 125

            ' ADP_OL
            Dim mVarAdpOl As Integer = 100


            ''' <summary>
            ''' The accessors from here on are plain pass-throughs with no range checks. Each setter
            ''' accepts any Integer, negatives included.
            ''' </summary>
            Public Property ParNimp() As Integer Implements FirmwareInfo.IParams.ParNimp
                Get
                    Return mParNimp
                End Get
                Set(ByVal value As Integer)
                    mParNimp = value
                End Set
            End Property

            Public Property VarFlags0() As Integer Implements FirmwareInfo.IParams.VarFlags0
                Get
                    Return mVarFlags0
                End Get
                Set(ByVal value As Integer)
                    mVarFlags0 = value
                End Set
            End Property

            Public Property VarLambda() As Integer Implements FirmwareInfo.IParams.VarLambda
                Get
                    Return mVarLambda
                End Get
                Set(ByVal value As Integer)
                    mVarLambda = value
                End Set
            End Property

            ''' <summary>
            ''' 20 here, while the other three tables hold 18.
            ''' </summary>
            Public Property VarPosStepper() As Integer Implements FirmwareInfo.IParams.VarPosStepper
                Get
                    Return mVarPosStepper
                End Get
                Set(ByVal value As Integer)
                    mVarPosStepper = value
                End Set
            End Property

            ''' <summary>
            ''' 16 here, while the other three tables hold 0.
            ''' </summary>
            Public Property VarRpm() As Integer Implements FirmwareInfo.IParams.VarRpm
                Get
                    Return mVarRpm
                End Get
                Set(ByVal value As Integer)
                    mVarRpm = value
                End Set
            End Property

            Public Property VarTps() As Integer Implements FirmwareInfo.IParams.VarTps
                Get
                    Return mVarTps
                End Get
                Set(ByVal value As Integer)
                    mVarTps = value
                End Set
            End Property

            Public Property VarWaterTemp() As Integer Implements FirmwareInfo.IParams.VarWaterTemp
                Get
                    Return mVarWaterTemp
                End Get
                Set(ByVal value As Integer)
                    mVarWaterTemp = value
                End Set
            End Property

            ''' <summary>
            ''' 93 here, 94 in Params_SZ102191X2X and Params_SF102200X2X, and -1 in
            ''' Params_SZ102173X1X.
            ''' </summary>
            Public Property VarFaultFreez() As Integer Implements FirmwareInfo.IParams.VarFaultFreez
                Get
                    Return mVarFaultFreez
                End Get
                Set(ByVal value As Integer)
                    mVarFaultFreez = value
                End Set
            End Property

            ''' <summary>
            ''' 98 here. The others hold 94, 99 and 99, and Params_SF102210X2X raises its inherited
            ''' 99 to 100.
            ''' </summary>
            Public Property VarDefault() As Integer Implements FirmwareInfo.IParams.VarDefault
                Get
                    Return mVarDefault
                End Get
                Set(ByVal value As Integer)
                    mVarDefault = value
                End Set
            End Property

            Public Property VarModMot() As Integer Implements FirmwareInfo.IParams.VarModMot
                Get
                    Return mVarModMot
                End Get
                Set(ByVal value As Integer)
                    mVarModMot = value
                End Set
            End Property

            Public Property VarRegione() As Integer Implements FirmwareInfo.IParams.VarRegione
                Get
                    Return mVarRegione
                End Get
                Set(ByVal value As Integer)
                    mVarRegione = value
                End Set
            End Property

            ''' <summary>
            ''' -1 here, as in Params_SZ102191X2X and Params_SF102200X2X. Only Params_SZ102173X1X
            ''' holds a non-negative value.
            ''' </summary>
            Public Property VarFaultType() As Integer Implements FirmwareInfo.IParams.VarFaultType
                Get
                    Return mVarFaultType
                End Get
                Set(ByVal value As Integer)
                    mVarFaultType = value
                End Set
            End Property

            ''' <summary>
            ''' 3 in all four tables. VarLambda (12) and VarTps (10) are likewise identical
            ''' everywhere.
            ''' </summary>
            Public Property ParDeleteErr() As Integer Implements FirmwareInfo.IParams.ParDeleteErr
                Get
                    Return mParDeleteErr
                End Get
                Set(ByVal value As Integer)
                    mParDeleteErr = value
                End Set
            End Property

            ''' <summary>
            ''' 102 here, while the other three tables hold 106.
            ''' </summary>
            Public Property ParAdpDef() As Integer Implements FirmwareInfo.IParams.ParAdpDef
                Get
                    Return mParAdpDef
                End Get
                Set(ByVal value As Integer)
                    mParAdpDef = value
                End Set
            End Property

            ''' <summary>
            ''' 134 here, compared with 170 in Params_SZ102173X1X and 169 in the remaining two
            ''' tables.
            ''' </summary>
            Public Property ParAdpOl() As Integer Implements FirmwareInfo.IParams.ParAdpOl
                Get
                    Return mParAdpOl
                End Get
                Set(ByVal value As Integer)
                    mParAdpOl = value
                End Set
            End Property

            Public Property ParAdpOlL() As Integer Implements FirmwareInfo.IParams.ParAdpOlL
                Get
                    Return mParAdpOlL
                End Get
                Set(ByVal value As Integer)
                    mParAdpOlL = value
                End Set
            End Property

            ''' <summary>
            ''' 113 here, while the other three tables hold 117.
            ''' </summary>
            Public Property ParAngMin() As Integer Implements FirmwareInfo.IParams.ParAngMin
                Get
                    Return mParAngMin
                End Get
                Set(ByVal value As Integer)
                    mParAngMin = value
                End Set
            End Property

            ''' <summary>
            ''' 17 in all four tables.
            ''' </summary>
            Public Property ParDeltaMin() As Integer Implements FirmwareInfo.IParams.ParDeltaMin
                Get
                    Return mParDeltaMin
                End Get
                Set(ByVal value As Integer)
                    mParDeltaMin = value
                End Set
            End Property

            ''' <summary>
            ''' 174 here and 123 in the other three tables. The getter and setter use UShort,
            ''' matching the interface.
            ''' </summary>
            Public Property ParAngMinValue() As UShort Implements FirmwareInfo.IParams.ParAngMinValue
                Get
                    Return mParAngMinValue
                End Get
                Set(ByVal value As UShort)
                    mParAngMinValue = value
                End Set
            End Property


            ''' <summary>
            ''' 111 here, against 107, 112 and 112 elsewhere. The DPLS002_200 subclass raises its
            ''' inherited 112 to 113.
            ''' </summary>
            Public Property VarDeltaMin() As Integer Implements FirmwareInfo.IParams.VarDeltaMin
                Get
                    Return mVarDeltaMin
                End Get
                Set(ByVal value As Integer)
                    mVarDeltaMin = value
                End Set
            End Property

            ''' <summary>
            ''' 125 here, against 121, 126 and 126 elsewhere. The DPLS002_200 subclass raises its
            ''' inherited 126 to 127.
            ''' </summary>
            Public Property VarAdpDef() As Integer Implements FirmwareInfo.IParams.VarAdpDef
                Get
                    Return mVarAdpDef
                End Get
                Set(ByVal value As Integer)
                    mVarAdpDef = value
                End Set
            End Property

            ''' <summary>
            ''' 100 here, against 96, 101 and 101 elsewhere. The DPLS002_200 subclass raises its
            ''' inherited 101 to 102.
            ''' </summary>
            Public Property VarAdpOl() As Integer Implements FirmwareInfo.IParams.VarAdpOl
                Get
                    Return mVarAdpOl
                End Get
                Set(ByVal value As Integer)
                    mVarAdpOl = value
                End Set
            End Property

            ''' <summary>
            ''' Has no initializer, so it is Nothing until the constructor assigns the dpe resource.
            ''' </summary>
            Dim mCalib() As Byte
            ''' <summary>
            ''' The setter swaps the stored reference. A subclass has to go through this property,
            ''' because mCalib is private to this class.
            ''' </summary>
            Public Property Calib() As Byte() Implements FirmwareInfo.IParams.Calib
                Get
                    Return mCalib
                End Get
                Set(ByVal value As Byte())
                    mCalib = value
                End Set
            End Property

        End Class
#End Region

#Region "Struttura DPTS0024_SX1B"
        ''' <summary>
        ''' Table used only for DPTS0024_SX1B. It holds -1 in VarWaterTemp and VarFaultFreez, which
        ''' the other tables fill, and is the only table with a non-negative VarFaultType (79).
        ''' </summary>
        Public Class Params_SZ102173X1X
            Implements FirmwareInfo.IParams

            ''' <summary>
            ''' Loads the dpl resource, which no other class here uses.
            ''' </summary>
            Public Sub New()
                mCalib = My.Resources.dpl
            End Sub

            ''' <summary>
            ''' These ranges equal those of Params_SZ102191X2X and Params_SF102200X2X: 2800 to 3500
            ''' and 700 to 900 for RPM, 30 to 90 and 40 to 70 for the stepper.
            ''' </summary>
            Dim mRpmTestRange1 As TestRange = New TestRange(2800, 3500)
            Dim mStepperTestRange1 As New TestRange(30, 90)
            Dim mRpmTestRange2 As TestRange = New TestRange(700, 900)
            Dim mStepperTestRange2 As New TestRange(40, 70)

            ''' <summary>
            ''' Same pass-through shape as Params_SB104030X2X. Returning the stored objects lets a
            ''' caller's later assignment replace a range for this instance only.
            ''' </summary>
            Public Property RpmTestRange1() As TestRange Implements FirmwareInfo.IParams.RpmTestRange1
                Get
                    Return mRpmTestRange1
                End Get
                Set(ByVal value As TestRange)
                    mRpmTestRange1 = value
                End Set
            End Property

            Public Property RpmTestRange2() As TestRange Implements FirmwareInfo.IParams.RpmTestRange2
                Get
                    Return mRpmTestRange2
                End Get
                Set(ByVal value As TestRange)
                    mRpmTestRange2 = value
                End Set
            End Property

            Public Property StepperTestRange1() As TestRange Implements FirmwareInfo.IParams.StepperTestRange1
                Get
                    Return mStepperTestRange1
                End Get
                Set(ByVal value As TestRange)
                    mStepperTestRange1 = value
                End Set
            End Property

            Public Property StepperTestRange2() As TestRange Implements FirmwareInfo.IParams.StepperTestRange2
                Get
                    Return mStepperTestRange2
                End Get
                Set(ByVal value As TestRange)
                    mStepperTestRange2 = value
                End Set
            End Property

            ''' <summary>
            ''' Several values here sit below those of Params_SZ102191X2X: VarFlags0 77 versus 79,
            ''' VarDefault 94 versus 99, VarModMot 85 versus 87, VarRegione 86 versus 88, and
            ''' VarDeltaMin 107 versus 112.
            ''' </summary>
            Dim mParNimp As Integer = 1

            ' Valves
            Dim mVarFlags0 As Integer = 77

            ' Landa
            Dim mVarLambda As Integer = 12

            ' POS_STEPPER
            Dim mVarPosStepper As Integer = 18

            ' RPM
            Dim mVarRpm As Integer = 0

            ' TPS
            Dim mVarTps As Integer = 10

            ' WATER_TEMP
            Dim mVarWaterTemp As Integer = -1

            ' FAULT_FREEZ
            Dim mVarFaultFreez As Integer = -1

            ' DEFAULT
            Dim mVarDefault As Integer = 94

            ' MOD_MOT
            Dim mVarModMot As Integer = 85

            ' REGIONE
            Dim mVarRegione As Integer = 86

            ' FAULT_TYPE
            Dim mVarFaultType As Integer = 79

            ' DELETE_ERR
            Dim mParDeleteErr As Integer = 3

            ' ADP_DEF
            Dim mParAdpDef As Integer = 106

            ' ADP_OL
            Dim mParAdpOl As Integer = 170

            ''' <summary>
            ''' -1, as in Params_SZ102191X2X and Params_SF102200X2X. Only Params_SB104030X2X holds a
            ''' positive value in this field.
            ''' </summary>
            Dim mParAdpOlL As Integer = -1

            ' ANG_MIN
            Dim mParAngMin As Integer = 117

            ' DELTA_MIN
            Dim mParDeltaMin As Integer = 17

            ' ANG_MIN_VALUE
            Dim mParAngMinValue As UShort = 123

            ' DELTA_MIN
            Dim mVarDeltaMin As Integer = 107


            ' ADP_DEF
            Dim mVarAdpDef As Integer = 121

            ' ADP_OL
            Dim mVarAdpOl As Integer = 96

            ''' <summary>
            ''' The fields are private, so callers read these per-firmware numbers only through the
            ''' accessors that follow.
            ''' </summary>
            Public Property ParNimp() As Integer Implements FirmwareInfo.IParams.ParNimp
                Get
                    Return mParNimp
                End Get
                Set(ByVal value As Integer)
                    mParNimp = value
                End Set
            End Property

            Public Property VarFlags0() As Integer Implements FirmwareInfo.IParams.VarFlags0
                Get
                    Return mVarFlags0
                End Get
                Set(ByVal value As Integer)
                    mVarFlags0 = value
                End Set
            End Property

            Public Property VarLambda() As Integer Implements FirmwareInfo.IParams.VarLambda
                Get
                    Return mVarLambda
                End Get
                Set(ByVal value As Integer)
                    mVarLambda = value
                End Set
            End Property

            Public Property VarPosStepper() As Integer Implements FirmwareInfo.IParams.VarPosStepper
                Get
                    Return mVarPosStepper
                End Get
                Set(ByVal value As Integer)
                    mVarPosStepper = value
                End Set
            End Property

            ''' <summary>
            ''' 0 here, as in Params_SZ102191X2X and Params_SF102200X2X.
            ''' </summary>
            Public Property VarRpm() As Integer Implements FirmwareInfo.IParams.VarRpm
                Get
                    Return mVarRpm
                End Get
                Set(ByVal value As Integer)
                    mVarRpm = value
                End Set
            End Property

            Public Property VarTps() As Integer Implements FirmwareInfo.IParams.VarTps
                Get
                    Return mVarTps
                End Get
                Set(ByVal value As Integer)
                    mVarTps = value
                End Set
            End Property

            ''' <summary>
            ''' -1 here, while the other three tables hold 14.
            ''' </summary>
            Public Property VarWaterTemp() As Integer Implements FirmwareInfo.IParams.VarWaterTemp
                Get
                    Return mVarWaterTemp
                End Get
                Set(ByVal value As Integer)
                    mVarWaterTemp = value
                End Set
            End Property

            ''' <summary>
            ''' -1 here, while the other tables hold 93 or 94.
            ''' </summary>
            Public Property VarFaultFreez() As Integer Implements FirmwareInfo.IParams.VarFaultFreez
                Get
                    Return mVarFaultFreez
                End Get
                Set(ByVal value As Integer)
                    mVarFaultFreez = value
                End Set
            End Property

            Public Property VarDefault() As Integer Implements FirmwareInfo.IParams.VarDefault
                Get
                    Return mVarDefault
                End Get
                Set(ByVal value As Integer)
                    mVarDefault = value
                End Set
            End Property

            Public Property VarModMot() As Integer Implements FirmwareInfo.IParams.VarModMot
                Get
                    Return mVarModMot
                End Get
                Set(ByVal value As Integer)
                    mVarModMot = value
                End Set
            End Property

            Public Property VarRegione() As Integer Implements FirmwareInfo.IParams.VarRegione
                Get
                    Return mVarRegione
                End Get
                Set(ByVal value As Integer)
                    mVarRegione = value
                End Set
            End Property

            ''' <summary>
            ''' 79 here, which matches the VarFlags0 value of the other three tables. In those three
            ''' tables this field is -1.
            ''' </summary>
            Public Property VarFaultType() As Integer Implements FirmwareInfo.IParams.VarFaultType
                Get
                    Return mVarFaultType
                End Get
                Set(ByVal value As Integer)
                    mVarFaultType = value
                End Set
            End Property

            Public Property ParDeleteErr() As Integer Implements FirmwareInfo.IParams.ParDeleteErr
                Get
                    Return mParDeleteErr
                End Get
                Set(ByVal value As Integer)
                    mParDeleteErr = value
                End Set
            End Property

            Public Property ParAdpDef() As Integer Implements FirmwareInfo.IParams.ParAdpDef
                Get
                    Return mParAdpDef
                End Get
                Set(ByVal value As Integer)
                    mParAdpDef = value
                End Set
            End Property

            ''' <summary>
            ''' 170 here, one above the 169 in Params_SZ102191X2X and Params_SF102200X2X.
            ''' </summary>
            Public Property ParAdpOl() As Integer Implements FirmwareInfo.IParams.ParAdpOl
                Get
                    Return mParAdpOl
                End Get
                Set(ByVal value As Integer)
                    mParAdpOl = value
                End Set
            End Property

            Public Property ParAdpOlL() As Integer Implements FirmwareInfo.IParams.ParAdpOlL
                Get
                    Return mParAdpOlL
                End Get
                Set(ByVal value As Integer)
                    mParAdpOlL = value
                End Set
            End Property

            Public Property ParAngMin() As Integer Implements FirmwareInfo.IParams.ParAngMin
                Get
                    Return mParAngMin
                End Get
                Set(ByVal value As Integer)
                    mParAngMin = value
                End Set
            End Property

            Public Property ParDeltaMin() As Integer Implements FirmwareInfo.IParams.ParDeltaMin
                Get
                    Return mParDeltaMin
                End Get
                Set(ByVal value As Integer)
                    mParDeltaMin = value
                End Set
            End Property

            ''' <summary>
            ''' 123, the same as in Params_SZ102191X2X and Params_SF102200X2X.
            ''' </summary>
            Public Property ParAngMinValue() As UShort Implements FirmwareInfo.IParams.ParAngMinValue
                Get
                    Return mParAngMinValue
                End Get
                Set(ByVal value As UShort)
                    mParAngMinValue = value
                End Set
            End Property


            Public Property VarDeltaMin() As Integer Implements FirmwareInfo.IParams.VarDeltaMin
                Get
                    Return mVarDeltaMin
                End Get
                Set(ByVal value As Integer)
                    mVarDeltaMin = value
                End Set
            End Property

            ''' <summary>
            ''' 121 here, five below the 126 in Params_SZ102191X2X. VarDeltaMin (107 versus 112) and
            ''' VarAdpOl (96 versus 101) show the same gap.
            ''' </summary>
            Public Property VarAdpDef() As Integer Implements FirmwareInfo.IParams.VarAdpDef
                Get
                    Return mVarAdpDef
                End Get
                Set(ByVal value As Integer)
                    mVarAdpDef = value
                End Set
            End Property

            Public Property VarAdpOl() As Integer Implements FirmwareInfo.IParams.VarAdpOl
                Get
                    Return mVarAdpOl
                End Get
                Set(ByVal value As Integer)
                    mVarAdpOl = value
                End Set
            End Property

            ''' <summary>
            ''' Nothing until the constructor assigns the dpl bytes. The field is private to this
            ''' class.
            ''' </summary>
            Dim mCalib() As Byte
            Public Property Calib() As Byte() Implements FirmwareInfo.IParams.Calib
                Get
                    Return mCalib
                End Get
                Set(ByVal value As Byte())
                    mCalib = value
                End Set
            End Property

        End Class

#End Region

#Region "Struttura DPOS0024_SX2A"
        ''' <summary>
        ''' Table used for DPOS0024_SX2A, the upgrade target of DPTS0024_SX2A. It repeats every
        ''' number of Params_SF102200X2X rather than inheriting them, so a change to one class's
        ''' numbers does not reach the other.
        ''' </summary>
        Public Class Params_SZ102191X2X
            Implements FirmwareInfo.IParams


            ''' <summary>
            ''' Loads the dpo resource. This is the only difference in content from
            ''' Params_SF102200X2X.
            ''' </summary>
            Public Sub New()
                mCalib = My.Resources.dpo
            End Sub


            ''' <summary>
            ''' Same four ranges as Params_SZ102173X1X and Params_SF102200X2X.
            ''' </summary>
            Dim mRpmTestRange1 As TestRange = New TestRange(2800, 3500)
            Dim mStepperTestRange1 As New TestRange(30, 90)
            Dim mRpmTestRange2 As TestRange = New TestRange(700, 900)
            Dim mStepperTestRange2 As New TestRange(40, 70)

            Public Property RpmTestRange1() As TestRange Implements FirmwareInfo.IParams.RpmTestRange1
                Get
                    Return mRpmTestRange1
                End Get
                Set(ByVal value As TestRange)
                    mRpmTestRange1 = value
                End Set
            End Property

            Public Property RpmTestRange2() As TestRange Implements FirmwareInfo.IParams.RpmTestRange2
                Get
                    Return mRpmTestRange2
                End Get
                Set(ByVal value As TestRange)
                    mRpmTestRange2 = value
                End Set
            End Property

            Public Property StepperTestRange1() As TestRange Implements FirmwareInfo.IParams.StepperTestRange1
                Get
                    Return mStepperTestRange1
                End Get
                Set(ByVal value As TestRange)
                    mStepperTestRange1 = value
                End Set
            End Property

            Public Property StepperTestRange2() As TestRange Implements FirmwareInfo.IParams.StepperTestRange2
                Get
                    Return mStepperTestRange2
                End Get
                Set(ByVal value As TestRange)
                    mStepperTestRange2 = value
                End Set
            End Property

            ''' <summary>
            ''' These initializers match Params_SF102200X2X field for field, from ParNimp 1 down to
            ''' VarAdpOl 101.
            ''' </summary>
            Dim mParNimp As Integer = 1

            ' Valves
            Dim mVarFlags0 As Integer = 79

            ' Landa
            Dim mVarLambda As Integer = 12

            ' POS_STEPPER
            Dim mVarPosStepper As Integer = 18

            ' RPM
            Dim mVarRpm As Integer = 0

            ' TPS
            Dim mVarTps As Integer = 10

            ' WATER_TEMP
            Dim mVarWaterTemp As Integer = 14

            ' FAULT_FREEZ
            Dim mVarFaultFreez As Integer = 94

            ' DEFAULT
            Dim mVarDefault As Integer = 99

            ' MOD_MOT
            Dim mVarModMot As Integer = 87

            ' REGIONE
            Dim mVarRegione As Integer = 88

            ' FAULT_TYPE
            Dim mVarFaultType As Integer = -1

            ' DELETE_ERR
            Dim mParDeleteErr As Integer = 3

            ' ADP_DEF
            Dim mParAdpDef As Integer = 106

            ' ADP_OL
            Dim mParAdpOl As Integer = 169

            ''' <summary>
            ''' -1 here, as in the two other tables derived from the same layout.
            ''' </summary>
            Dim mParAdpOlL As Integer = -1

            ' ANG_MIN
            Dim mParAngMin As Integer = 117

            ' DELTA_MIN
            Dim mParDeltaMin As Integer = 17

            ' ANG_MIN_VALUE
            Dim mParAngMinValue As UShort = 123

            ' DELTA_MIN
            Dim mVarDeltaMin As Integer = 112


            ' ADP_DEF
            Dim mVarAdpDef As Integer = 126

            ' ADP_OL
            Dim mVarAdpOl As Integer = 101

            ''' <summary>
            ''' Pass-through accessors. A setter changes only this instance, even though another
            ''' class holds identical defaults.
            ''' </summary>
            Public Property ParNimp() As Integer Implements FirmwareInfo.IParams.ParNimp
                Get
                    Return mParNimp
                End Get
                Set(ByVal value As Integer)
                    mParNimp = value
                End Set
            End Property

            Public Property VarFlags0() As Integer Implements FirmwareInfo.IParams.VarFlags0
                Get
                    Return mVarFlags0
                End Get
                Set(ByVal value As Integer)
                    mVarFlags0 = value
                End Set
            End Property

            Public Property VarLambda() As Integer Implements FirmwareInfo.IParams.VarLambda
                Get
                    Return mVarLambda
                End Get
                Set(ByVal value As Integer)
                    mVarLambda = value
                End Set
            End Property

            Public Property VarPosStepper() As Integer Implements FirmwareInfo.IParams.VarPosStepper
                Get
                    Return mVarPosStepper
                End Get
                Set(ByVal value As Integer)
                    mVarPosStepper = value
                End Set
            End Property

            ''' <summary>
            ''' 0 here. Only Params_SB104030X2X holds a different value (16).
            ''' </summary>
            Public Property VarRpm() As Integer Implements FirmwareInfo.IParams.VarRpm
                Get
                    Return mVarRpm
                End Get
                Set(ByVal value As Integer)
                    mVarRpm = value
                End Set
            End Property

            Public Property VarTps() As Integer Implements FirmwareInfo.IParams.VarTps
                Get
                    Return mVarTps
                End Get
                Set(ByVal value As Integer)
                    mVarTps = value
                End Set
            End Property

            Public Property VarWaterTemp() As Integer Implements FirmwareInfo.IParams.VarWaterTemp
                Get
                    Return mVarWaterTemp
                End Get
                Set(ByVal value As Integer)
                    mVarWaterTemp = value
                End Set
            End Property

            Public Property VarFaultFreez() As Integer Implements FirmwareInfo.IParams.VarFaultFreez
                Get
                    Return mVarFaultFreez
                End Get
                Set(ByVal value As Integer)
                    mVarFaultFreez = value
                End Set
            End Property

            ''' <summary>
            ''' 99, the same as Params_SF102200X2X before its DPLS002_200 subclass raises it to 100.
            ''' </summary>
            Public Property VarDefault() As Integer Implements FirmwareInfo.IParams.VarDefault
                Get
                    Return mVarDefault
                End Get
                Set(ByVal value As Integer)
                    mVarDefault = value
                End Set
            End Property

            Public Property VarModMot() As Integer Implements FirmwareInfo.IParams.VarModMot
                Get
                    Return mVarModMot
                End Get
                Set(ByVal value As Integer)
                    mVarModMot = value
                End Set
            End Property

            Public Property VarRegione() As Integer Implements FirmwareInfo.IParams.VarRegione
                Get
                    Return mVarRegione
                End Get
                Set(ByVal value As Integer)
                    mVarRegione = value
                End Set
            End Property

            ''' <summary>
            ''' -1 here, unlike the 79 in Params_SZ102173X1X.
            ''' </summary>
            Public Property VarFaultType() As Integer Implements FirmwareInfo.IParams.VarFaultType
                Get
                    Return mVarFaultType
                End Get
                Set(ByVal value As Integer)
                    mVarFaultType = value
                End Set
            End Property

            Public Property ParDeleteErr() As Integer Implements FirmwareInfo.IParams.ParDeleteErr
                Get
                    Return mParDeleteErr
                End Get
                Set(ByVal value As Integer)
                    mParDeleteErr = value
                End Set
            End Property

            Public Property ParAdpDef() As Integer Implements FirmwareInfo.IParams.ParAdpDef
                Get
                    Return mParAdpDef
                End Get
                Set(ByVal value As Integer)
                    mParAdpDef = value
                End Set
            End Property

            ''' <summary>
            ''' 169 here, one below the 170 in Params_SZ102173X1X.
            ''' </summary>
            Public Property ParAdpOl() As Integer Implements FirmwareInfo.IParams.ParAdpOl
                Get
                    Return mParAdpOl
                End Get
                Set(ByVal value As Integer)
                    mParAdpOl = value
                End Set
            End Property

            Public Property ParAdpOlL() As Integer Implements FirmwareInfo.IParams.ParAdpOlL
                Get
                    Return mParAdpOlL
                End Get
                Set(ByVal value As Integer)
                    mParAdpOlL = value
                End Set
            End Property

            Public Property ParAngMin() As Integer Implements FirmwareInfo.IParams.ParAngMin
                Get
                    Return mParAngMin
                End Get
                Set(ByVal value As Integer)
                    mParAngMin = value
                End Set
            End Property

            Public Property ParDeltaMin() As Integer Implements FirmwareInfo.IParams.ParDeltaMin
                Get
                    Return mParDeltaMin
                End Get
                Set(ByVal value As Integer)
                    mParDeltaMin = value
                End Set
            End Property

            Public Property ParAngMinValue() As UShort Implements FirmwareInfo.IParams.ParAngMinValue
                Get
                    Return mParAngMinValue
                End Get
                Set(ByVal value As UShort)
                    mParAngMinValue = value
                End Set
            End Property


            ''' <summary>
            ''' 112, the same as Params_SF102200X2X. That value is what the DPLS002_200 subclass
            ''' raises to 113.
            ''' </summary>
            Public Property VarDeltaMin() As Integer Implements FirmwareInfo.IParams.VarDeltaMin
                Get
                    Return mVarDeltaMin
                End Get
                Set(ByVal value As Integer)
                    mVarDeltaMin = value
                End Set
            End Property

            Public Property VarAdpDef() As Integer Implements FirmwareInfo.IParams.VarAdpDef
                Get
                    Return mVarAdpDef
                End Get
                Set(ByVal value As Integer)
                    mVarAdpDef = value
                End Set
            End Property

            Public Property VarAdpOl() As Integer Implements FirmwareInfo.IParams.VarAdpOl
                Get
                    Return mVarAdpOl
                End Get
                Set(ByVal value As Integer)
                    mVarAdpOl = value
                End Set
            End Property

            ''' <summary>
            ''' Nothing until the constructor assigns the dpo bytes.
            ''' </summary>
            Dim mCalib() As Byte
            Public Property Calib() As Byte() Implements FirmwareInfo.IParams.Calib
                Get
                    Return mCalib
                End Get
                Set(ByVal value As Byte())
                    mCalib = value
                End Set
            End Property

        End Class

#End Region

#Region "Struttura DPLS002_200"
        ''' <summary>
        ''' Table used for DPLS002_200. The base field initializers and base constructor run first
        ''' and load dpg into Calib, then this body overwrites five members. The result is
        ''' VarDefault 100, VarDeltaMin 113, VarAdpDef 127, VarAdpOl 102, each one above the base,
        ''' plus Calib from dpi; every other value is the base's.
        ''' </summary>
        Public Class Params_SF102210X2X
            Inherits Params_SF102200X2X

            ''' <summary>
            ''' Writes through the public properties, because the base fields are private Dim fields
            ''' that this class cannot reach directly.
            ''' </summary>
            Public Sub New()
                VarDefault = 100
                VarDeltaMin = 113
                VarAdpDef = 127
                VarAdpOl = 102
                ' Replaces the dpg array that the base constructor has just loaded. Each instance
                ' therefore reads two resources and keeps only this one.
                Calib = My.Resources.dpi
            End Sub
        End Class

#End Region

#Region "Struttura DPLS100_200"
        ''' <summary>
        ''' Table used for DPLS100_200 and base of Params_SF102210X2X. A value changed here also
        ''' changes DPLS002_200, unless the subclass constructor overwrites that member.
        ''' </summary>
        Public Class Params_SF102200X2X
            Implements FirmwareInfo.IParams

            ''' <summary>
            ''' Runs before the subclass constructor body. When the object is built as
            ''' Params_SF102210X2X, this array is replaced immediately afterwards.
            ''' </summary>
            Public Sub New()
                mCalib = My.Resources.dpg
            End Sub

            ''' <summary>
            ''' These ranges are inherited unchanged by Params_SF102210X2X, so both DPLS identifiers
            ''' share them.
            ''' </summary>
            Dim mRpmTestRange1 As TestRange = New TestRange(2800, 3500)
            Dim mStepperTestRange1 As New TestRange(30, 90)
            Dim mRpmTestRange2 As TestRange = New TestRange(700, 900)
            Dim mStepperTestRange2 As New TestRange(40, 70)

            Public Property RpmTestRange1() As TestRange Implements FirmwareInfo.IParams.RpmTestRange1
                Get
                    Return mRpmTestRange1
                End Get
                Set(ByVal value As TestRange)
                    mRpmTestRange1 = value
                End Set
            End Property

            Public Property RpmTestRange2() As TestRange Implements FirmwareInfo.IParams.RpmTestRange2
                Get
                    Return mRpmTestRange2
                End Get
                Set(ByVal value As TestRange)
                    mRpmTestRange2 = value
                End Set
            End Property

            Public Property StepperTestRange1() As TestRange Implements FirmwareInfo.IParams.StepperTestRange1
                Get
                    Return mStepperTestRange1
                End Get
                Set(ByVal value As TestRange)
                    mStepperTestRange1 = value
                End Set
            End Property

            Public Property StepperTestRange2() As TestRange Implements FirmwareInfo.IParams.StepperTestRange2
                Get
                    Return mStepperTestRange2
                End Get
                Set(ByVal value As TestRange)
                    mStepperTestRange2 = value
                End Set
            End Property

            ''' <summary>
            ''' Same defaults as Params_SZ102191X2X. The subclass leaves all of them untouched
            ''' except VarDefault, VarDeltaMin, VarAdpDef and VarAdpOl.
            ''' </summary>
            Dim mParNimp As Integer = 1
            ' Valves
            Dim mVarFlags0 As Integer = 79

            ' Landa
            Dim mVarLambda As Integer = 12

            ' POS_STEPPER
            Dim mVarPosStepper As Integer = 18

            ' RPM
            Dim mVarRpm As Integer = 0

            ' TPS
            Dim mVarTps As Integer = 10

            ' WATER_TEMP
            Dim mVarWaterTemp As Integer = 14

            ' FAULT_FREEZ
            Dim mVarFaultFreez As Integer = 94

            ' DEFAULT
            Dim mVarDefault As Integer = 99

            ' MOD_MOT
            Dim mVarModMot As Integer = 87

            ' REGIONE
            Dim mVarRegione As Integer = 88

            ' FAULT_TYPE
            Dim mVarFaultType As Integer = -1

            ' DELETE_ERR
            Dim mParDeleteErr As Integer = 3

            ' ADP_DEF
            Dim mParAdpDef As Integer = 106

            ' ADP_OL
            Dim mParAdpOl As Integer = 169

            ''' <summary>
            ''' -1 here, and the subclass does not change it.
            ''' </summary>
            Dim mParAdpOlL As Integer = -1

            ' ANG_MIN
            Dim mParAngMin As Integer = 117

            ' DELTA_MIN
            Dim mParDeltaMin As Integer = 17

            ' ANG_MIN_VALUE
            Dim mParAngMinValue As UShort = 123

            ' DELTA_MIN
            Dim mVarDeltaMin As Integer = 112


            ' ADP_DEF
            Dim mVarAdpDef As Integer = 126

            ' ADP_OL
            Dim mVarAdpOl As Integer = 101

            ''' <summary>
            ''' Plain pass-throughs. The subclass constructor relies on these setters to apply its
            ''' overrides.
            ''' </summary>
            Public Property ParNimp() As Integer Implements FirmwareInfo.IParams.ParNimp
                Get
                    Return mParNimp
                End Get
                Set(ByVal value As Integer)
                    mParNimp = value
                End Set
            End Property

            Public Property VarFlags0() As Integer Implements FirmwareInfo.IParams.VarFlags0
                Get
                    Return mVarFlags0
                End Get
                Set(ByVal value As Integer)
                    mVarFlags0 = value
                End Set
            End Property

            Public Property VarLambda() As Integer Implements FirmwareInfo.IParams.VarLambda
                Get
                    Return mVarLambda
                End Get
                Set(ByVal value As Integer)
                    mVarLambda = value
                End Set
            End Property

            Public Property VarPosStepper() As Integer Implements FirmwareInfo.IParams.VarPosStepper
                Get
                    Return mVarPosStepper
                End Get
                Set(ByVal value As Integer)
                    mVarPosStepper = value
                End Set
            End Property

            Public Property VarRpm() As Integer Implements FirmwareInfo.IParams.VarRpm
                Get
                    Return mVarRpm
                End Get
                Set(ByVal value As Integer)
                    mVarRpm = value
                End Set
            End Property

            Public Property VarTps() As Integer Implements FirmwareInfo.IParams.VarTps
                Get
                    Return mVarTps
                End Get
                Set(ByVal value As Integer)
                    mVarTps = value
                End Set
            End Property

            Public Property VarWaterTemp() As Integer Implements FirmwareInfo.IParams.VarWaterTemp
                Get
                    Return mVarWaterTemp
                End Get
                Set(ByVal value As Integer)
                    mVarWaterTemp = value
                End Set
            End Property

            Public Property VarFaultFreez() As Integer Implements FirmwareInfo.IParams.VarFaultFreez
                Get
                    Return mVarFaultFreez
                End Get
                Set(ByVal value As Integer)
                    mVarFaultFreez = value
                End Set
            End Property

            ''' <summary>
            ''' 99 by default here. The DPLS002_200 subclass sets it to 100 through this setter.
            ''' </summary>
            Public Property VarDefault() As Integer Implements FirmwareInfo.IParams.VarDefault
                Get
                    Return mVarDefault
                End Get
                Set(ByVal value As Integer)
                    mVarDefault = value
                End Set
            End Property

            Public Property VarModMot() As Integer Implements FirmwareInfo.IParams.VarModMot
                Get
                    Return mVarModMot
                End Get
                Set(ByVal value As Integer)
                    mVarModMot = value
                End Set
            End Property

            Public Property VarRegione() As Integer Implements FirmwareInfo.IParams.VarRegione
                Get
                    Return mVarRegione
                End Get
                Set(ByVal value As Integer)
                    mVarRegione = value
                End Set
            End Property

            Public Property VarFaultType() As Integer Implements FirmwareInfo.IParams.VarFaultType
                Get
                    Return mVarFaultType
                End Get
                Set(ByVal value As Integer)
                    mVarFaultType = value
                End Set
            End Property

            Public Property ParDeleteErr() As Integer Implements FirmwareInfo.IParams.ParDeleteErr
                Get
                    Return mParDeleteErr
                End Get
                Set(ByVal value As Integer)
                    mParDeleteErr = value
                End Set
            End Property

            Public Property ParAdpDef() As Integer Implements FirmwareInfo.IParams.ParAdpDef
                Get
                    Return mParAdpDef
                End Get
                Set(ByVal value As Integer)
                    mParAdpDef = value
                End Set
            End Property

            Public Property ParAdpOl() As Integer Implements FirmwareInfo.IParams.ParAdpOl
                Get
                    Return mParAdpOl
                End Get
                Set(ByVal value As Integer)
                    mParAdpOl = value
                End Set
            End Property

            Public Property ParAdpOlL() As Integer Implements FirmwareInfo.IParams.ParAdpOlL
                Get
                    Return mParAdpOlL
                End Get
                Set(ByVal value As Integer)
                    mParAdpOlL = value
                End Set
            End Property

            Public Property ParAngMin() As Integer Implements FirmwareInfo.IParams.ParAngMin
                Get
                    Return mParAngMin
                End Get
                Set(ByVal value As Integer)
                    mParAngMin = value
                End Set
            End Property

            Public Property ParDeltaMin() As Integer Implements FirmwareInfo.IParams.ParDeltaMin
                Get
                    Return mParDeltaMin
                End Get
                Set(ByVal value As Integer)
                    mParDeltaMin = value
                End Set
            End Property

            Public Property ParAngMinValue() As UShort Implements FirmwareInfo.IParams.ParAngMinValue
                Get
                    Return mParAngMinValue
                End Get
                Set(ByVal value As UShort)
                    mParAngMinValue = value
                End Set
            End Property


            ''' <summary>
            ''' 112 by default here. The DPLS002_200 subclass sets it to 113.
            ''' </summary>
            Public Property VarDeltaMin() As Integer Implements FirmwareInfo.IParams.VarDeltaMin
                Get
                    Return mVarDeltaMin
                End Get
                Set(ByVal value As Integer)
                    mVarDeltaMin = value
                End Set
            End Property

            ''' <summary>
            ''' 126 by default here. The DPLS002_200 subclass sets it to 127.
            ''' </summary>
            Public Property VarAdpDef() As Integer Implements FirmwareInfo.IParams.VarAdpDef
                Get
                    Return mVarAdpDef
                End Get
                Set(ByVal value As Integer)
                    mVarAdpDef = value
                End Set
            End Property

            ''' <summary>
            ''' 101 by default here. The DPLS002_200 subclass sets it to 102.
            ''' </summary>
            Public Property VarAdpOl() As Integer Implements FirmwareInfo.IParams.VarAdpOl
                Get
                    Return mVarAdpOl
                End Get
                Set(ByVal value As Integer)
                    mVarAdpOl = value
                End Set
            End Property

            ''' <summary>
            ''' Nothing until the constructor assigns the dpg bytes. The subclass replaces it
            ''' through Calib, since this field is private.
            ''' </summary>
            Dim mCalib() As Byte
            Public Property Calib() As Byte() Implements FirmwareInfo.IParams.Calib
                Get
                    Return mCalib
                End Get
                Set(ByVal value As Byte())
                    mCalib = value
                End Set
            End Property

        End Class

#End Region


    End Class
End Namespace
