' A DataGridView showing a two-axis lookup table: with headers on, grid rows and columns 0–1 hold
' title bands and axis values, so the matrix starts at mRowOffset/mColOffset (2, else 0).
' BuildMatrix fills the grid and passes every value through riformattaValoreInCella for clamping
' and formatting. Edits, pastes and undo go through ChangeSelectedValues, which first pushes a
' text snapshot onto mUndoList. A dot marks the operating point: CalcDotX_Perc/CalcDotY_Perc turn
' axis values into percentages via FindProportion, and DotPosPerc touches the cells the dot
' crosses, which tmrFade then fades. Set GridNumRows/GridNumCols before the header arrays and
' before BuildMatrix.
Imports CommonLibVB

Public Class CustomGrid
    Inherits DataGridView

    ''' <summary>
    ''' Help text handed to each Form_GridMod opened by showModFormOLD; Chr(34) wraps the button
    ''' name in double quotes.
    ''' </summary>
    Public Property GridModHelpInterpolaText As String = "Premere " + Chr(34) + "Interpola" + Chr(34) + " per calcolare i valori automaticamente con differenza tra base e fine."

#Region "Members"
    ''' <summary>
    ''' Undo stack of whole-grid text snapshots, one pushed by salvaModificheAlCambioLingua before
    ''' each change; UndoValues replays the newest one in Undo mode and then removes it.
    ''' </summary>
    Private mUndoList As List(Of String) = New List(Of String) 'Salvataggio modifiche
    Private mRowVarName As String = ""
    Private mColVarName As String = ""
    Private mRowParName As String = ""
    Private mColParName As String = ""
    Private mDotColorVarName As String = ""
    Private mIsLicensed As Boolean = False
    Private mRowsHeaderTitle As String = ""
    Private mRowsHeaderUnit As String = ""
    Private mColsHeaderTitle As String = ""
    Private mColsHeaderUnit As String = ""

    ''' <summary>
    ''' While True, riformattaValoreInCella returns text unchanged, showModFormOLD opens nothing and
    ''' OnMouseMove drags the dot with the pointer.
    ''' </summary>
    Private mIsEditing As Boolean = False

    'classe dot
    Private mDotEnabled As Boolean = True
    ''' <summary>
    ''' Dot diameter in pixels, kept within 2..100 by DotWidth; DotX/DotY subtract half of it, so
    ''' the percentage position names the dot centre.
    ''' </summary>
    Private mDotWidth As Double = 30
    Private mDotGradientMode As LinearGradientMode = LinearGradientMode.ForwardDiagonal
    Private mDotBorderWidth As Integer = 1
    Private mDotBorderColor As Color = Color.Blue
    ''' <summary>
    ''' Dot centre as a percent of the matrix area on each axis, always 0..100 after the clamping in
    ''' the DotPosPerc setter.
    ''' </summary>
    Private mDotPosPerc As PointF = New PointF(0, 0)
    Private mDotColorOn As Boolean = False
    ''' <summary>
    ''' Palette index used by disegnaPallino when DotColorOn is True; otherwise index 0 is drawn.
    ''' </summary>
    Private mDotValue As Integer = 0
    Private mDotColorSecondary As Color = Color.SandyBrown
    ''' <summary>
    ''' Palette grown on demand by the DotColor setter; reads past its end yield Color.White.
    ''' </summary>
    Private mDotColors() As Color = {}

    'classe headers
    Private mRowsHeaderOn As Boolean = True
    Private mRowsHeaderFormat As String = "0"
    Private mRowsHeaderForeColor As Color = Color.White
    Private mRowsHeaderBackColor As Color = Color.DarkGreen
    Private mRowsHeaderFont As Font = New Font("Microsoft Sans Serif", 12, FontStyle.Regular, GraphicsUnit.Point)
    Private mColsHeaderOn As Boolean = True
    Private mColsHeaderFormat As String = "0"
    Private mColsHeaderForeColor As Color = Color.White
    Private mColsHeaderBackColor As Color = Color.DarkBlue
    Private mColsHeaderFont As Font = New Font("Microsoft Sans Serif", 12, FontStyle.Regular, GraphicsUnit.Point)

    'classe touched
    Private mCellTouchedColor As Color = Color.Aqua
    ''' <summary>
    ''' Base of the fade timer interval: inizializzaGriglia sets tmrFade.Interval to this value
    ''' times mFadeStep, i.e. 50 * 2 = 100 ms.
    ''' </summary>
    Private mCellTouchedTimeout As Integer = 50
    Private mCellsFormat As String = "0"

    'classe matrix
    Private mCellsForeColor As Color = Color.Black
    Private mCellsBackColor As Color = Color.White
    Private mCellsBackColorAlt As Color = Color.White
    Private mCellsFont As Font = New Font("Microsoft Sans Serif", 12, FontStyle.Regular, GraphicsUnit.Point)

    ''' <summary>
    ''' Sized to mNumRows by the GridNumRows setter; BuildMatrix, ReBuildHeaders and
    ''' ChangeHeaderValues replace each entry with its clamped, formatted text.
    ''' </summary>
    Private mRowsHeaderValues(0) As String      'Vettore dei valori di intestazione delle righe
    ''' <summary>
    ''' Sized to mNumCols by the GridNumCols setter and rewritten with formatted text like the row
    ''' vector above.
    ''' </summary>
    Private mColsHeaderValues(0) As String      'Vettore dei valori di intestazione delle colonne

    Private mNumRows As Integer = 0           'Numero di righe
    Private mNumCols As Integer = 0           'Numero di colonne
    ''' <summary>
    ''' Reallocated by creaVettoreCoordinate to the full grid and indexed (row, column) in grid
    ''' coordinates, so header cells also have entries.
    ''' </summary>
    Private mTouchedCells(0, 0) As TouchedCell           'Vettore di Classi per implementare elegantemente i punti

    Private mTouchedCellsCreated As Boolean = False    'True se è stata abilitata l'evidenziatura del punto selezionato
    Private mCellTouchedEnabled As Boolean = True    'Abilitazione di cella touched
    ''' <summary>
    ''' Grid cell (X = column, Y = row) under the dot at the previous DotPosPerc set; (-1,-1) means
    ''' none yet, so the first placement touches a single cell.
    ''' </summary>
    Private mLastDotCell As Point = New Point(-1, -1)
    Private mHeaderColBounds As Limits = New Limits()            'Limiti delle intestazioni delle colonne
    Private mHeaderRowBounds As Limits = New Limits()            'Limiti delle intestazioni delle righe
    ''' <summary>
    ''' For vector Limits the index is the row-major matrix position, e.g. row 1, column 2 of a
    ''' 5-column matrix is offset 7. All three start disabled, so nothing is clamped until enabled
    ''' bounds are assigned.
    ''' </summary>
    Private mCellBounds As Limits = New Limits()            'Limiti delle celle

    'Offsets dell'inizio della tabella standard rispetto alle intestazioni (0 o 2)
    Private mColOffset As Integer = 0       'Colonna
    ''' <summary>
    ''' BuildMatrix sets mColOffset to 2 when row headers are on and mRowOffset to 2 when column
    ''' headers are on; nearly every loop adds these to turn matrix indices into grid indices.
    ''' </summary>
    Private mRowOffset As Integer = 0       'Riga

    ' Abilita o meno lo sfumato delle celle con verifica di Th
    Public Enum CellsSfumatoWithThModeValue
        None = 0
        SingleTh = 1
        RowTh = 2
        ColTh = 3
    End Enum
    ''' <summary>
    ''' Threshold colouring in aggiornaSfumaturaCelle: SingleTh compares every cell with
    ''' mThMinSingle, RowTh and ColTh take the threshold from mThMinsVect by matrix row or matrix
    ''' column. Any mode other than None overrides the plain gradient.
    ''' </summary>
    Private mCellsSfumatoWithThMode As CellsSfumatoWithThModeValue = CellsSfumatoWithThModeValue.None

    'Opzioni di sfumato delle celle
    Private mCellsSfumatoEnabled As Boolean = True
    Private mCellsSfumatoColor As Color = Color.Gray
    ''' <summary>
    ''' Darkening percentages for the gradient: a cell mapped to MinGrad gets brightness factor (100
    ''' - MinGrad)/100, one at MaxGrad (100 - MaxGrad)/100; the defaults give 1.0 and 0.4.
    ''' </summary>
    Private mCellsSfumatoMinGrad As Integer = 0
    Private mCellsSfumatoMaxGrad As Integer = 60

    'Gestione assegnazione intestazioni
    Private mHeaderPrefix As String = ""        'Prefisso anti-riutilizzo per le intestazioni delle colonne (es: _P per _P1, _P2...)
    Private mAutoSetupMode As GridAutoSetupMode = GridAutoSetupMode.None
    Private mPointsCollectionMode As GridPointsCollectionMode = GridPointsCollectionMode.BothAutoGenButton
    ''' <summary>
    ''' When True, OnPaint does not draw CurrentColVarValue/CurrentRowVarValue inside the header
    ''' bands.
    ''' </summary>
    Private mHideHeaderVarValues As Boolean = True
    ''' <summary>
    ''' Level subtracted from each touched cell on every fade tick; from TouchedCell's MaxLevel of
    ''' 60 a freshly touched cell fades out in about 30 ticks, roughly 3 seconds at 100 ms.
    ''' </summary>
    Private mFadeStep As Integer = 2

    'Slow/Fast mode per interpolazione coordinate
    Private mSlowMode As Boolean = False
    ''' <summary>
    ''' Grid cell entered last (X = column, Y = row), reset to (-1,-1) by OnCellLeave; OnKeyPress
    ''' opens the edit form on it, and showModFormOLD ignores -1.
    ''' </summary>
    Private mCurrentCell As Point = New Point(-1, -1)
    ''' <summary>
    ''' Position computed by CalcDotX_Perc/CalcDotY_Perc, held until CalcDot_ShowPos or UpdateDotPos
    ''' copies it into DotPosPerc.
    ''' </summary>
    Private mDotPosPercCalc As PointF = New PointF(0, 0)
    ''' <summary>
    ''' Bit value 1 is set once X is computed and 2 once Y is; CalcDot_ShowPos applies the position
    ''' only when both are set (value 3) and then clears them.
    ''' </summary>
    Private mDotCalcFlags As Byte = 0
    ''' <summary>
    ''' True while BuildMatrix adds rows, so OnCellEnter skips its selection clean-up during
    ''' construction.
    ''' </summary>
    Private mBuildingMatrix As Boolean = False

    'Override dei valori delle variabili di interpolazione
    Private mCurrentColVarValue As String = ""
    Private mCurrentRowVarValue As String = ""

    Private mDefaultRowHeaderValues() As String    'Vettore con i valori di default per l'intestazione delle righe
    Private mDefaultColHeaderValues() As String    'Vettore con i valori di default per l'intestazione delle colonne
    ''' <summary>
    ''' Row-major default matrix read by RestoreDeafultValuesOnTheWholeTable; it must hold at least
    ''' GridNumRows * GridNumCols entries.
    ''' </summary>
    Private mDefaultMatrixValues() As String  'Vettore con i valori di default per la matrice standard


    ''' <summary>
    ''' Re-entrancy guard checked and set by tmrFade_Tick.
    ''' </summary>
    Private mTimerBusy As Boolean = False    'Variabile controllo di refresh della griglia
    ''' <summary>
    ''' Arms the fade timer: aggiorna_millimitro starts tmrFade only while this is True. BuildMatrix
    ''' sets it when both headers and the dot are on, and enabling CellTouchedEnabled sets it too.
    ''' </summary>
    Private mTouchedModified As Boolean = False    'Flag che viene attivato quando si produce una modifica su uno qualsiasi dei valori della griglia

    Public Enum EditableHeadersMode
        NotEditable = 0             'Le intestazioni non sono modificabili
        AlwaysEditable = 1          'Le intestazioni sono sempre editabili
        OnlyPowerUserCanEdit = 2    'Solo i power users possono editare le intestazioni
    End Enum
    Private mEditableHeaders As EditableHeadersMode = EditableHeadersMode.AlwaysEditable     'Modalita' di editazione delle intestazioni

    ''' <summary>
    ''' Its interval is fixed at construction; it keeps running only while some touched cell still
    ''' changed level on the last tick.
    ''' </summary>
    Private WithEvents tmrFade As Timer 'Timer utilizzato per implementare lo slow mode
    Private mLicenseManager As LicenseManager    'Gestore delle licenze
    Private mUserLanguage As UserLanguageXls   'Istanza della classe per la gestione delle lingua utente
    Private mUserSettings As UserSettings      'Istanza della classe per la gestione delle impostazioni utente
    ''' <summary>
    ''' When set, showModFormOLD builds Form_GridMod with language, settings and these parameters;
    ''' otherwise it falls back to mGridModArgs.
    ''' </summary>
    Private mControlloMax As tag_CONTROLLO_MAX     'Parametri macchina per l'editor di tabelle

    Private mGridModArgs As IGridModArgs 'Parametri grid mod (se attivato)

    Private mSelectedBarKey As String
    Private mCellsSfumatoThMinsVectVarName As String
    Private mCellsSfumatoThMinSingleVarName As String
    ''' <summary>
    ''' Thresholds for RowTh/ColTh colouring, replaced by SetThMinsVectForColorSfumato; indices past
    ''' the end fall back to threshold 0 through the caught exception.
    ''' </summary>
    Private mThMinsVect(100) As String
    Private mThMinSingle As String = "0"
    ''' <summary>
    ''' Last raw values given to SetDotPos/RefreshDotPos, returned as they were by GetDotPosValue.
    ''' </summary>
    Private mDotRowValue As String = ""
    Private mDotColValue As String = ""

#Region "Template classes"
    ''' <summary>
    ''' Highlight state of one grid cell: Touch raises the level to MaxLevel, sfumaCelleToccate
    ''' lowers it by mFadeStep per tick, and OnCellPainting fills the cell with GetShadedColor only
    ''' while Level is above 0.
    ''' </summary>
    Private Class TouchedCell
        'Classe che implementa una cella dotted
        Private Const MaxLevel As Integer = 60
        Private mLevel As Integer = MaxLevel
        Private mColor As Color = Color.White

        Public Property CellColor As Color
            Set(value As Color)
                mColor = value
            End Set
            Get
                Return mColor
            End Get
        End Property

        Public Property Level As Integer
            Set(value As Integer)
                mLevel = value
            End Set
            Get
                Return mLevel
            End Get
        End Property
        Public Sub Touch()
            mLevel = MaxLevel
        End Sub
        ''' <summary>
        ''' Brightness factor (100 - level)/100 for RGBHSL.SetBrightness: 0.4 right after a touch
        ''' (level 60), rising to 1.0 as the level reaches 0.
        ''' </summary>
        Public Function GetShadedColor() As Color
            Return RGBHSL.SetBrightness(mColor, ((100 - mLevel) / 100))
        End Function
    End Class

    ''' <summary>
    ''' Straight line between two grid cells (X = column, Y = row) used by
    ''' riempi_coord_orizz/riempi_coord_vert to find the cells a dot jump passes over.
    ''' </summary>
    Private Class CellLine
        Private y1 As Integer
        Private y2 As Integer
        Private x1 As Integer
        Private x2 As Integer

        Public Sub New(p1 As Point, p2 As Point)
            y1 = p1.Y
            y2 = p2.Y
            x1 = p1.X
            x2 = p2.X
        End Sub

        ''' <summary>
        ''' Row on the line at column x, rounded by CInt with banker's rounding (2.5 becomes 2, 3.5
        ''' becomes 4). Only the horizontal branch calls it, where the column span exceeds the row
        ''' span and so is at least 1.
        ''' </summary>
        Public Function RowAt(x As Integer) As Integer
            Return CInt((y2 - y1) / (x2 - x1) * (x - x1) + y1)
        End Function

        ''' <summary>
        ''' Column on the line at row y; only the vertical branch calls it, where the two cells
        ''' differ and the row span is at least the column span, so the divisor is non-zero.
        ''' </summary>
        Public Function ColAt(y As Integer) As Integer
            Return CInt((x2 - x1) / (y2 - y1) * (y - y1) + x1)
        End Function
    End Class

    ''' <summary>
    ''' Line through two points in Double precision; Bounder.Calc uses it with x in 0..1 to
    ''' interpolate between two cell values.
    ''' </summary>
    Private Class LinearInterp
        Private y1 As Double
        Private y2 As Double

        Private x1 As Double
        Private x2 As Double

        Public Sub New(p1 As PointF, p2 As PointF)
            y1 = p1.Y
            y2 = p2.Y

            x1 = p1.X
            x2 = p2.X
        End Sub

        ''' <summary>
        ''' With p1.X = 0 and p2.X = 1 this reduces to y1 + (y2 - y1) * x, e.g. y1 = 10, y2 = 20, x
        ''' = 0.25 gives 12.5.
        ''' </summary>
        Public Function YAt(x As Double) As Double
            Return (y2 - y1) / (x2 - x1) * (x - x1) + y1
        End Function

        Public Function XAt(y As Double) As Double
            Return (x2 - x1) / (y2 - y1) * (y - y1) + x1
        End Function
    End Class

    ''' <summary>
    ''' Parsed tab text: Values holds cells row by row, so cell (i, j) is Values(i * NumCols + j).
    ''' Each parsed line overwrites NumCols, so it ends up as the length of the last line.
    ''' </summary>
    Private Class PasteValues
        Public NumRows As Integer = 0 'Numero di righe
        Public NumCols As Integer = 0 'Numero di colonne
        Public Values As List(Of String) = New List(Of String)
    End Class
#End Region

#Region "Limits"
    ''' <summary>
    ''' Clamping bounds for one kind of cell. The array constructor gives per-index bounds, the
    ''' scalar constructor the same bounds for every index, and the parameterless one leaves Enabled
    ''' False, so riformattaValoreInCella skips clamping.
    ''' </summary>
    Public Class Limits
        Private mIsVector As Boolean = True
        Private mMinVect() As Double  'Limiti lower (Constant)
        Private mMaxVect() As Double  'Limiti upper (Constant)
        Private mMinValue As Double  'Limiti lower (Standard)
        Private mMaxValue As Double  'Limiti upper (Standard)
        Public Enabled As Boolean = False

        Sub New(p_min() As Double, p_max() As Double)
            Enabled = False
            mMinVect = p_min
            mMaxVect = p_max
            Enabled = True
            mIsVector = True
        End Sub

        Sub New(p_min As Double, p_max As Double)
            Enabled = False
            mMinValue = p_min
            mMaxValue = p_max
            Enabled = True
            mIsVector = False
        End Sub

        Sub New()
            Enabled = False
            Enabled = False
        End Sub

        ''' <summary>
        ''' In scalar mode i is ignored; in vector mode i must be inside the array passed to the
        ''' constructor.
        ''' </summary>
        Public Function Max(i As Integer) As Double
            If mIsVector Then
                Return mMaxVect(i)
            Else
                Return mMaxValue
            End If
        End Function

        Public Function Min(i As Integer) As Double
            If mIsVector Then
                Return mMinVect(i)
            Else
                Return mMinValue
            End If
        End Function
    End Class

    ''' <summary>
    ''' Plain min/max pair; aggiornaSfumaturaCelle uses one as running extremes while it scans the
    ''' matrix.
    ''' </summary>
    Public Class BaseLimits
        Public Min As Double    'Lower limit
        Public Max As Double    'Upper limit
        Public Enabled As Boolean = False

        Sub New(p_min As Double, p_max As Double)
            Enabled = False
            Min = p_min
            Max = p_max
            Enabled = True
        End Sub
        Sub New()
            Enabled = False
            Enabled = False
        End Sub
    End Class

    ''' <summary>
    ''' Four grid cells around the dot plus the dot's fractional place between them, filled by
    ''' DotBounder; PosCol and PosRow run from 0 at StartCol/StartRow to 1 at EndCol/EndRow.
    ''' </summary>
    Public Class Bounder
        Public StartRow As Integer = 0
        Public StartCol As Integer = 0
        Public EndRow As Integer = 0
        Public EndCol As Integer = 0
        Public PosCol As Double = 0
        Public PosRow As Double = 0

        Sub New()
        End Sub

        Sub New(sr As Integer, sc As Integer, er As Integer, ec As Integer)
            StartRow = sr
            StartCol = sc
            EndRow = er
            EndCol = ec
        End Sub

        ''' <summary>
        ''' Bilinear interpolation: the two start-row corners and the two end-row corners are each
        ''' interpolated at PosCol, then those two results at PosRow. Example: corners 10/20 above
        ''' and 30/40 below with PosCol = PosRow = 0.5 give 15 and 35, then 25. Any exception, such
        ''' as a cell value CSng cannot convert, yields 0.
        ''' </summary>
        Public Function Calc(ByRef c As CustomGrid) As Single
            Dim result As Single
            Try
                Dim p1 As PointF = New PointF(0, CSng(c.Rows(StartRow).Cells(StartCol).Value))
                Dim p2 As PointF = New PointF(1, CSng(c.Rows(StartRow).Cells(EndCol).Value))
                Dim lineaInizio As New LinearInterp(p1, p2)
                p1 = New PointF(0, CSng(c.Rows(EndRow).Cells(StartCol).Value))
                p2 = New PointF(1, CSng(c.Rows(EndRow).Cells(EndCol).Value))
                Dim lineaFine As New LinearInterp(p1, p2)
                Dim valInizio As Double = lineaInizio.YAt(PosCol)
                Dim valFine As Double = lineaFine.YAt(PosCol)
                p1 = New PointF(0, CSng(valInizio))
                p2 = New PointF(1, CSng(valFine))
                Dim lineaRiga As New LinearInterp(p1, p2)
                result = CSng(lineaRiga.YAt(PosRow))
            Catch ex As Exception
                result = 0
            End Try
            Return result
        End Function
    End Class
#End Region

    ''' <summary>
    ''' Returned by GetCellType; None covers the title-band cells and the corner where the header
    ''' row meets the header column.
    ''' </summary>
    Public Enum CellType
        StandardCell = 0
        HeaderRowCell = 1
        HeaderColCell = 2
        None = 3
    End Enum

    ''' <summary>
    ''' Selects how ChangeSelectedValues computes new values: SetTo, Add and AddPerc use its numeric
    ''' argument, while the paste, map-import and undo modes read a PasteValues grid.
    ''' </summary>
    Public Enum GridCellChangeMode
        SetTo = 0
        Add = 1
        AddPerc = 2
        Paste = 3
        PasteAll = 4
        FromCanapeMap = 5
        Undo = 6
    End Enum

#End Region

#Region "Constructors"
    ''' <summary>
    ''' With neither machine parameters nor grid-mod arguments, showModFormOLD has nothing to build,
    ''' so clicks never open the edit form.
    ''' </summary>
    Public Sub New()
        impostaStili()
        inizializzaGriglia()
        mLicenseManager = Nothing
        mUserLanguage = Nothing
        mUserSettings = Nothing
        mControlloMax = Nothing
        mGridModArgs = Nothing
    End Sub

    ''' <summary>
    ''' The edit form is built from params.
    ''' </summary>
    Public Sub New(params As IGridModArgs)
        impostaStili()
        inizializzaGriglia()
        mLicenseManager = Nothing
        mUserLanguage = Nothing
        mUserSettings = Nothing
        mControlloMax = Nothing
        mGridModArgs = params
    End Sub

    ''' <summary>
    ''' The edit form receives language, settings and machine parameters; lic_manager is consulted
    ''' when header edits are limited to power users.
    ''' </summary>
    Public Sub New(lic_manager As LicenseManager, user_lang As UserLanguageXls, user_settings As UserSettings, cm As tag_CONTROLLO_MAX)
        impostaStili()
        inizializzaGriglia()
        mLicenseManager = lic_manager
        mUserLanguage = user_lang
        mUserSettings = user_settings
        mControlloMax = cm
        mGridModArgs = Nothing
    End Sub

    ''' <summary>
    ''' UserPaint with double buffering lets OnPaint draw header bands, guide lines and the dot over
    ''' the cells in one buffered pass.
    ''' </summary>
    Private Sub impostaStili()
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, False)
    End Sub

    ''' <summary>
    ''' Hides the built-in header row and column, scrollbars and user resizing, because headers are
    ''' ordinary cells here and sizes are computed by calc_ColumnWidth/calc_RowHeight to fill the
    ''' client area.
    ''' </summary>
    Private Sub inizializzaGriglia()
        Me.SuspendLayout()
        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
        AllowUserToOrderColumns = False
        AllowUserToResizeColumns = False
        AllowUserToResizeRows = False
        ColumnHeadersVisible = False
        RowHeadersVisible = False
        ScrollBars = ScrollBars.None
        BorderStyle = BorderStyle.None
        Me.ResumeLayout(False)
        tmrFade = New Timer()
        tmrFade.Interval = mCellTouchedTimeout * mFadeStep
        tmrFade.Stop()
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' MatrixContentChanged follows BuildMatrix and bulk edits; CellContentChanged reports
    ''' single-cell edits with their row-major offset; RowContentChanged reports a run of cells in
    ''' one row starting at offset; AllGridChanged follows paste-all, map import and undo.
    ''' </summary>
    Public Event HeaderColContentChanged(sender As Object)
    Public Event HeaderRowContentChanged(sender As Object)
    Public Event MatrixContentChanged(sender As Object)
    Public Event CellContentChanged(sender As Object, value As String, offset As Integer)
    Public Event RowContentChanged(sender As Object, valueChanged() As String, offset As Integer)
    Public Event AllGridChanged(sender As Object)

    Public Property EditableHeaders As EditableHeadersMode
        Set(value As EditableHeadersMode)
            mEditableHeaders = value
        End Set
        Get
            Return mEditableHeaders
        End Get
    End Property

    ''' <summary>
    ''' Number of undo snapshots available to UndoValues.
    ''' </summary>
    Public ReadOnly Property NumeroModifiche As Integer
        Get
            Return mUndoList.Count
        End Get
    End Property

    Public Property AutoSetupMode As GridAutoSetupMode
        Set(value As GridAutoSetupMode)
            mAutoSetupMode = value
        End Set
        Get
            Return mAutoSetupMode
        End Get
    End Property

    Public Property PointsCollectionMode As GridPointsCollectionMode
        Set(value As GridPointsCollectionMode)
            mPointsCollectionMode = value
        End Set
        Get
            Return mPointsCollectionMode
        End Get
    End Property

    Public Property IsLicensed As Boolean
        Set(value As Boolean)
            mIsLicensed = value
        End Set
        Get
            Return mIsLicensed
        End Get
    End Property

    Public Property IsEditing As Boolean
        Set(value As Boolean)
            mIsEditing = value
        End Set
        Get
            Return mIsEditing
        End Get
    End Property


    ''' <summary>
    ''' ReDim without Preserve discards mRowsHeaderValues, so set the row count before assigning
    ''' RowsHeaderValues; a count of 0 gives an empty array (upper bound -1).
    ''' </summary>
    Public Property GridNumRows As Integer
        Set(value As Integer)
            mNumRows = value
            ReDim mRowsHeaderValues(mNumRows - 1)
            aggiorna_millimitro()
        End Set
        Get
            Return mNumRows
        End Get
    End Property

    ''' <summary>
    ''' Same as GridNumRows for the column-axis array: set it before assigning ColsHeaderValues.
    ''' </summary>
    Public Property GridNumCols As Integer
        Set(value As Integer)
            mNumCols = value
            ReDim mColsHeaderValues(mNumCols - 1)
            aggiorna_millimitro()
        End Set
        Get
            Return mNumCols
        End Get
    End Property

    ''' <summary>
    ''' Scans the whole grid, header cells included, and stops as soon as a second selected cell is
    ''' found.
    ''' </summary>
    Public ReadOnly Property MultiSelection As Boolean
        Get
            Dim numCellSelected As Integer = 0
            For c = 0 To GridNumRows - 1 + mRowOffset
                For d = 0 To GridNumCols - 1 + mColOffset
                    If Rows.Item(c).Cells(d).Selected = True Then
                        numCellSelected = numCellSelected + 1
                        If numCellSelected > 1 Then
                            Return True
                        End If
                    End If
                Next
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Value of the first selected cell in row-major order, headers included, or an empty string
    ''' when none is selected.
    ''' </summary>
    Public ReadOnly Property SelectedValue As String
        Get
            For c = 0 To GridNumRows - 1 + mRowOffset
                For d = 0 To GridNumCols - 1 + mColOffset
                    If Rows.Item(c).Cells(d).Selected = True Then
                        Return Rows.Item(c).Cells(d).Value
                    End If
                Next
            Next
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Type of the first selected cell in row-major order; ChangeHeaderValues falls back to it when
    ''' no type is forced.
    ''' </summary>
    Public ReadOnly Property SelectedCellType As CellType
        Get
            For c = 0 To GridNumRows - 1 + mRowOffset
                For d = 0 To GridNumCols - 1 + mColOffset
                    If Rows.Item(c).Cells(d).Selected = True Then
                        Return GetCellType(c, d)
                    End If
                Next
            Next
            Return CellType.None
        End Get
    End Property


    ''' <summary>
    ''' Bounds for column-axis values; for vector Limits the index is the column's position along
    ''' the axis, starting at 0.
    ''' </summary>
    Public Property HeaderColBounds As Limits
        Set(value As Limits)
            mHeaderColBounds = value
        End Set
        Get
            Return mHeaderColBounds
        End Get
    End Property

    Public Property HeaderRowBounds As Limits
        Set(value As Limits)
            mHeaderRowBounds = value
        End Set
        Get
            Return mHeaderRowBounds
        End Get
    End Property

    Public Property CellBuonds As Limits
        Set(value As Limits)
            mCellBounds = value
        End Set
        Get
            Return mCellBounds
        End Get
    End Property


#Region "Manual"
    Public Property CellsFormat As String
        Set(value As String)
            mCellsFormat = value
        End Set
        Get
            Return mCellsFormat
        End Get
    End Property
#End Region

#Region "Touched"

#Region "Sfumato"
#Region "Cells"
    Public Property CellsSfumatoEnabled As Boolean
        Set(value As Boolean)
            mCellsSfumatoEnabled = value
            aggiornaColoreSfondo()
        End Set
        Get
            Return mCellsSfumatoEnabled
        End Get
    End Property

    Public Property CellsSfumatoWithThMode As CellsSfumatoWithThModeValue
        Set(value As CellsSfumatoWithThModeValue)
            mCellsSfumatoWithThMode = value
            aggiornaColoreSfondo()
        End Set
        Get
            Return mCellsSfumatoWithThMode
        End Get
    End Property

    Public Property CellsSfumatoColor As Color
        Set(value As Color)
            mCellsSfumatoColor = value
            aggiornaColoreSfondo()
        End Set
        Get
            Return mCellsSfumatoColor
        End Get
    End Property

    ''' <summary>
    ''' Clamped to 0..100 and then to at most CellsSfumatoMaxGrad; e.g. with Max at 60, setting 80
    ''' stores 60.
    ''' </summary>
    Public Property CellsSfumatoMinGrad As Integer
        Set(value As Integer)
            If value < 0 Then
                value = 0
            ElseIf value > 100 Then
                value = 100
            End If
            If value > mCellsSfumatoMaxGrad Then
                value = mCellsSfumatoMaxGrad
            End If
            mCellsSfumatoMinGrad = value
            aggiornaColoreSfondo()
        End Set
        Get
            Return mCellsSfumatoMinGrad
        End Get
    End Property

    ''' <summary>
    ''' Clamped to 0..100 and then to at least CellsSfumatoMinGrad, so Min &lt;= Max holds after
    ''' either setter.
    ''' </summary>
    Public Property CellsSfumatoMaxGrad As Integer
        Set(value As Integer)
            If value < 0 Then
                value = 0
            ElseIf value > 100 Then
                value = 100
            End If

            If value < mCellsSfumatoMinGrad Then
                value = mCellsSfumatoMinGrad
            End If

            mCellsSfumatoMaxGrad = value
            aggiornaColoreSfondo()
        End Set
        Get
            Return mCellsSfumatoMaxGrad
        End Get
    End Property

    Public Property CellsSfumatoThMinsVectVarName As String
        Set(value As String)
            mCellsSfumatoThMinsVectVarName = value
        End Set
        Get
            Return mCellsSfumatoThMinsVectVarName
        End Get
    End Property

    Public Property CellsSfumatoThMinSingleVarName As String
        Set(value As String)
            mCellsSfumatoThMinSingleVarName = value
        End Set
        Get
            Return mCellsSfumatoThMinSingleVarName
        End Get
    End Property
#End Region

#End Region

#End Region

    Public Property CellsFont As Font
        Set(value As Font)
            mCellsFont = value
            aggiornaColoreSfondo()
        End Set
        Get
            Return mCellsFont
        End Get
    End Property

    Public Property CellsForeColor As Color
        Set(value As Color)
            mCellsForeColor = value
            aggiornaColoreSfondo()
        End Set
        Get
            Return mCellsForeColor
        End Get
    End Property


    Public Property CellsBackColor As Color
        Set(value As Color)
            mCellsBackColor = value
            aggiornaColoreSfondo()
        End Set
        Get
            Return mCellsBackColor
        End Get
    End Property


    Public Property CellsBackColorAlt As Color
        Set(value As Color)
            mCellsBackColorAlt = value
            aggiornaColoreSfondo()
        End Set
        Get
            Return mCellsBackColorAlt
        End Get
    End Property


    Public Property CellTouchedColor As Color
        Set(value As Color)
            mCellTouchedColor = value
            refreshCellTouched()
        End Set
        Get
            Return mCellTouchedColor
        End Get
    End Property

    ''' <summary>
    ''' Enabling arms the fade timer for the next aggiorna_millimitro; disabling makes DotPosPerc
    ''' and OnCellPainting ignore touched cells.
    ''' </summary>
    Public Property CellTouchedEnabled As Boolean
        Set(value As Boolean)
            mCellTouchedEnabled = value
            If value Then
                mTouchedModified = True
            End If
        End Set
        Get
            Return mCellTouchedEnabled
        End Get
    End Property

    Public Property CellTouchedTimeout As Boolean
        Set(value As Boolean)
        End Set
        Get
            Return mCellTouchedTimeout <> 0
        End Get
    End Property


    Public ReadOnly Property CurrentColVarValue As String
        Get
            Return mCurrentColVarValue
        End Get
    End Property


    Public ReadOnly Property CurrentRowVarValue As String
        Get
            Return mCurrentRowVarValue
        End Get
    End Property


#Region "Variables"
    Public Property RowVarName As String
        Set(value As String)
            mRowVarName = value
        End Set
        Get
            Return mRowVarName
        End Get
    End Property


    ''' <summary>
    ''' E.g. name "rpm" with unit "1/min" gives "rpm [1/min]"; with no unit the bare name is
    ''' returned.
    ''' </summary>
    Public ReadOnly Property RowVarNameWithUnit As String
        Get
            Dim vName As String = RowVarName
            If Not String.IsNullOrEmpty(RowsHeaderUnit) Then vName += " [" + RowsHeaderUnit + "]"
            Return vName
        End Get
    End Property

    Public Property ColVarName As String
        Set(value As String)
            mColVarName = value
        End Set
        Get
            Return mColVarName
        End Get
    End Property

    Public ReadOnly Property ColVarNameWithUnit As String
        Get
            Dim vName As String = ColVarName
            If Not String.IsNullOrEmpty(ColsHeaderUnit) Then vName += " [" + ColsHeaderUnit + "]"
            Return vName
        End Get
    End Property

    Public Property RowParName As String
        Set(value As String)
            mRowParName = value
        End Set
        Get
            Return mRowParName
        End Get
    End Property

    Public Property ColParName As String
        Set(value As String)
            mColParName = value
        End Set
        Get
            Return mColParName
        End Get
    End Property

#End Region

#Region "Headers"
    Public Property RowsHeaderOn As Boolean
        Set(value As Boolean)
            mRowsHeaderOn = value
        End Set
        Get
            Return mRowsHeaderOn
        End Get
    End Property


    Public Property RowsHeaderFormat As String
        Set(value As String)
            mRowsHeaderFormat = value
        End Set
        Get
            Return mRowsHeaderFormat
        End Get
    End Property


    ''' <summary>
    ''' The array reference itself is stored, so BuildMatrix, ReBuildHeaders and ChangeHeaderValues
    ''' write formatted text back into the caller's array.
    ''' </summary>
    Public Property RowsHeaderValues() As String()
        Set(value() As String)
            mRowsHeaderValues = value
        End Set
        Get
            Return mRowsHeaderValues
        End Get
    End Property


    ''' <summary>
    ''' Restyles header cells and recomputes widths and heights, because the header column width and
    ''' row height come from this font's measured text height.
    ''' </summary>
    Public Property RowsHeaderFont As Font
        Set(value As Font)
            mRowsHeaderFont = value
            aggiornaAspettoHeader()
            aggiornaPosHeader()
        End Set
        Get
            Return mRowsHeaderFont
        End Get
    End Property


    Public Property RowsHeaderForeColor As Color
        Set(value As Color)
            mRowsHeaderForeColor = value
            aggiornaAspettoHeader()
        End Set
        Get
            Return mRowsHeaderForeColor
        End Get
    End Property


    Public Property RowsHeaderBackColor As Color
        Set(value As Color)
            mRowsHeaderBackColor = value
            aggiornaAspettoHeader()
        End Set
        Get
            Return mRowsHeaderBackColor
        End Get
    End Property


    Public Property RowsHeaderTitle As String
        Set(value As String)
            mRowsHeaderTitle = value
        End Set
        Get
            Return mRowsHeaderTitle
        End Get
    End Property

    Public Property RowsHeaderUnit As String
        Set(value As String)
            mRowsHeaderUnit = value
        End Set
        Get
            Return mRowsHeaderUnit
        End Get
    End Property


    Public Property ColsHeaderOn As Boolean
        Set(value As Boolean)
            mColsHeaderOn = value
        End Set
        Get
            Return mColsHeaderOn
        End Get
    End Property

    Public Property ColsHeaderFormat As String
        Set(value As String)
            mColsHeaderFormat = value
        End Set
        Get
            Return mColsHeaderFormat
        End Get
    End Property


    Public Property ColsHeaderValues() As String()
        Set(value() As String)
            mColsHeaderValues = value
        End Set
        Get
            Return mColsHeaderValues
        End Get
    End Property


    Public Property ColsHeaderFont As Font
        Set(value As Font)
            mColsHeaderFont = value
            aggiornaAspettoHeader()
            aggiornaPosHeader()
        End Set
        Get
            Return mColsHeaderFont
        End Get
    End Property


    Public Property ColsHeaderForeColor As Color
        Set(value As Color)
            mColsHeaderForeColor = value
            aggiornaAspettoHeader()
        End Set
        Get
            Return mColsHeaderForeColor
        End Get
    End Property


    Public Property ColsHeaderBackColor As Color
        Set(value As Color)
            mColsHeaderBackColor = value
            aggiornaAspettoHeader()
        End Set
        Get
            Return mColsHeaderBackColor
        End Get
    End Property


    Public Property ColsHeaderTitle As String
        Set(value As String)
            mColsHeaderTitle = value
        End Set
        Get
            Return mColsHeaderTitle
        End Get
    End Property


    Public Property ColsHeaderUnit As String
        Set(value As String)
            mColsHeaderUnit = value
        End Set
        Get
            Return mColsHeaderUnit
        End Get
    End Property

#End Region

    Public Property DotColorVarName As String
        Set(value As String)
            mDotColorVarName = value
        End Set
        Get
            Return mDotColorVarName
        End Get
    End Property


    Public Property DotColorOn As Boolean
        Set(value As Boolean)
            mDotColorOn = value
        End Set
        Get
            Return mDotColorOn
        End Get
    End Property

#Region "Dot"
    Public Property DotEnabled As Boolean
        Set(value As Boolean)
            mDotEnabled = value
        End Set
        Get
            Return mDotEnabled
        End Get
    End Property


    ''' <summary>
    ''' Repaints through muoviPallinoSlowMode so a palette index change shows at once.
    ''' </summary>
    Public Property DotValue As Integer
        Set(value As Integer)
            mDotValue = value
            muoviPallinoSlowMode()
        End Set
        Get
            Return mDotValue
        End Get
    End Property


    Public Property DotColorSecondary As Color
        Set(value As Color)
            mDotColorSecondary = value
            aggiorna_millimitro()
        End Set
        Get
            Return mDotColorSecondary
        End Get
    End Property


    ''' <summary>
    ''' Empties the palette (upper bound -1); later reads return Color.White until colours are set
    ''' again.
    ''' </summary>
    Public Sub ClearDotColor()
        ReDim mDotColors(-1)
    End Sub


    ''' <summary>
    ''' Default indexed property. Setting an index past the end grows the array with ReDim Preserve,
    ''' and skipped entries keep the default Color value. Reading past the end returns Color.White,
    ''' so disegnaPallino always has a colour even with an empty palette.
    ''' </summary>
    Default Public Property DotColor(color_num As Integer) As Color
        Set(value As Color)
            If color_num > mDotColors.Length - 1 Then ReDim Preserve mDotColors(color_num)
            mDotColors(color_num) = value
            aggiorna_millimitro()
        End Set
        Get
            If color_num > mDotColors.Length - 1 Then Return Color.White
            Return mDotColors(color_num)
        End Get
    End Property

    Public Property DotBorderColor As Color
        Set(value As Color)
            mDotBorderColor = value
            aggiorna_millimitro()
        End Set
        Get
            Return mDotBorderColor
        End Get
    End Property


    ''' <summary>
    ''' Clamped to 2..100 pixels before repainting.
    ''' </summary>
    Public Property DotWidth As Double
        Set(value As Double)
            If value < 2 Then
                value = 2
            ElseIf value > 100 Then
                value = 100
            End If
            mDotWidth = value
            aggiorna_millimitro()
        End Set
        Get
            Return mDotWidth
        End Get
    End Property


    Public Property DotBorderWidth As Integer
        Set(value As Integer)
            mDotBorderWidth = value
            aggiorna_millimitro()
        End Set
        Get
            Return mDotBorderWidth
        End Get
    End Property


    Public Property DotGradientMode As LinearGradientMode
        Set(value As LinearGradientMode)
            mDotGradientMode = value
            aggiorna_millimitro()
        End Set
        Get
            Return mDotGradientMode
        End Get
    End Property


    ''' <summary>
    ''' Besides storing the clamped position, records which cells the dot passed: the cell under the
    ''' new position is touched, and when it differs from mLastDotCell every cell on the straight
    ''' line between them is touched too. Any exception, such as an index outside mTouchedCells, is
    ''' swallowed and leaves mLastDotCell unchanged.
    ''' </summary>
    Public Property DotPosPerc As PointF
        Set(value As PointF)
            If value.X < 0 Then value.X = 0
            If value.Y < 0 Then value.Y = 0
            If value.X > 100 Then value.X = 100
            If value.Y > 100 Then value.Y = 100
            mDotPosPerc = value
            If mTouchedCellsCreated And mCellTouchedEnabled Then
                Try
                    Dim nuovo As Point = DotCell

                    ' First placement: there is no previous cell to join, so only the current one
                    ' is touched.
                    If (mLastDotCell.X = -1 And mLastDotCell.Y = -1) Then
                        mTouchedCells(nuovo.Y, nuovo.X).Touch()
                    ElseIf mLastDotCell = nuovo Then
                        mTouchedCells(nuovo.Y, nuovo.X).Touch()
                    Else
                        'Touched multipla
                        Dim old_p As Point = mLastDotCell
                        Dim new_p As Point = nuovo
                        Dim p_line As New CellLine(old_p, new_p)
                        ' The axis with the larger span drives the loop, so cells are visited one
                        ' column (or one row) at a time. Example: from column 2 row 2 to column 6
                        ' row 4, dx = 4 > dy = 2, so columns 3, 4 and 5 are touched at rows 2, 3
                        ' and 4 through CellLine.RowAt.
                        Dim diff_coord_x As Integer = Math.Abs(new_p.X - old_p.X)
                        Dim diff_coord_y As Integer = Math.Abs(new_p.Y - old_p.Y)

                        If diff_coord_x > diff_coord_y Then  'Orizzontale
                            riempi_coord_orizz(old_p, new_p, p_line)
                        Else 'Verticale
                            riempi_coord_vert(old_p, new_p, p_line)
                        End If

                        ' The fill loops skip both end cells, so the new cell is touched here.
                        mTouchedCells(nuovo.Y, nuovo.X).Touch()
                    End If
                    mLastDotCell = nuovo
                Catch ex As Exception

                End Try
            End If
            muoviPallinoSlowMode()
        End Set
        Get
            Return mDotPosPerc
        End Get
    End Property


    ''' <summary>
    ''' Left pixel of the dot square. With row headers the two header columns are excluded: client
    ''' width 500 and header columns 30 + 30 leave 440; at 50 % the centre is 220 + 60 = 280 and
    ''' DotX is 280 - 15 = 265 for a 30-pixel dot. With exactly three columns it returns the single
    ''' matrix column's left edge.
    ''' </summary>
    Public ReadOnly Property DotX As Single
        Get
            If Not RowsHeaderOn Then
                Select Case Columns.Count
                    Case 0
                        Return 0
                    Case 1
                        Return 0
                    Case Else
                        Dim largFinestra As Single = ClientRectangle.Width
                        Dim posIniz As Single = 0
                        Return (largFinestra * mDotPosPerc.X / 100 + posIniz) - mDotWidth / 2
                End Select
            Else
                Select Case Columns.Count
                    Case 0, 1, 2
                        Return 0
                    Case 3
                        Return Columns.Item(0).Width + Columns.Item(1).Width
                    Case Else
                        Dim largFinestra As Single = ClientRectangle.Width - (Columns.Item(0).Width + Columns.Item(1).Width)
                        Dim posIniz As Single = Columns.Item(0).Width + Columns.Item(1).Width
                        Return (largFinestra * mDotPosPerc.X / 100 + posIniz) - mDotWidth / 2
                End Select
            End If
        End Get
    End Property


    ''' <summary>
    ''' Top pixel of the dot square, computed like DotX from row heights, excluding the two header
    ''' rows when column headers are on.
    ''' </summary>
    Public ReadOnly Property DotY As Single
        Get
            If Not ColsHeaderOn Then
                Select Case Rows.Count
                    Case 0
                        Return 0
                    Case 1
                        Return 0
                    Case Else
                        Dim altFinestra As Single = ClientRectangle.Height
                        Dim posIniz As Single = 0
                        Return (altFinestra * mDotPosPerc.Y / 100 + posIniz) - mDotWidth / 2
                End Select
            Else
                Select Case Rows.Count
                    Case 0, 1, 2
                        Return 0
                    Case 3
                        Return Rows.Item(0).Height + Rows.Item(1).Height
                    Case Else
                        Dim altFinestra As Single = ClientRectangle.Height - (Rows.Item(0).Height + Rows.Item(1).Height)
                        Dim posIniz As Single = Rows.Item(0).Height + Rows.Item(1).Height
                        Return (altFinestra * mDotPosPerc.Y / 100 + posIniz) - mDotWidth / 2
                End Select
            End If
        End Get
    End Property

    Public ReadOnly Property DotPos As PointF
        Get
            Return New PointF(DotX, DotY)
        End Get
    End Property


    ''' <summary>
    ''' Grid cell (X = column, Y = row) under the dot centre, found by integer-dividing the offset
    ''' past the first two rows by the height of row 2 and adding 2. Example: rows 26 and 30 high,
    ''' matrix rows 40 high, centre at 140 gives (140 - 56) \ 40 + 2 = 4. The row branch is chosen
    ''' by RowsHeaderOn, the column branch by ColsHeaderOn; results are capped at the last row and
    ''' column, and an empty grid gives (0, 0).
    ''' </summary>
    Public ReadOnly Property DotCell As Point
        Get
            Dim st_row, st_col As Integer
            Dim rt_dot, ct_dot As Single
            Dim result As Point
            If Rows.Count = 0 Then Return New Point(0, 0)
            If Columns.Count = 0 Then Return New Point(0, 0)
            'Calcolo della riga
            rt_dot = (DotY + mDotWidth / 2)
            If RowsHeaderOn Then
                If rt_dot < Rows.Item(0).Height + Rows.Item(1).Height Then
                    st_row = mRowOffset
                Else
                    st_row = (rt_dot - Rows.Item(0).Height - Rows.Item(1).Height) \ Rows.Item(2).Height + 2
                End If
            Else
                st_row = mRowOffset
            End If
            'Calcolo della colonna
            ct_dot = (DotX + mDotWidth / 2)
            If ColsHeaderOn Then
                If ct_dot < Columns.Item(0).Width + Columns.Item(1).Width Then
                    st_col = mColOffset
                Else
                    st_col = (ct_dot - Columns.Item(0).Width - Columns.Item(1).Width) \ Columns.Item(2).Width + 2
                End If
            Else
                st_col = mColOffset
            End If
            If st_row > Rows.Count - 1 Then st_row = Rows.Count - 1
            If st_col > Columns.Count - 1 Then st_col = Columns.Count - 1
            result = New Point(st_col, st_row)
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Finds the 2x2 block of cells whose centres surround the dot and the dot's fraction between
    ''' those centres, for Bounder.Calc. Unlike DotCell it keeps fractional indices in Single: 84
    ''' pixels into 40-pixel matrix rows gives 2.1 + 2 = 4.1.
    ''' </summary>
    Public Function DotBounder() As Bounder
        Dim st_row, st_col, rt_dot, ct_dot As Single
        Dim result As Bounder
        If Rows.Count = 0 Then Return New Bounder(0, 0, 0, 0)
        If Columns.Count = 0 Then Return New Bounder(0, 0, 0, 0)
        'Calcolo della riga
        rt_dot = (DotY + mDotWidth / 2)
        If Not RowsHeaderOn OrElse ColsHeaderOn And rt_dot < Rows.Item(0).Height + Rows.Item(1).Height Then
            st_row = mRowOffset
        Else
            If ColsHeaderOn Then
                st_row = (rt_dot - Rows.Item(0).Height - Rows.Item(1).Height) / Rows.Item(2).Height + 2
            Else
                st_row = rt_dot / Rows.Item(1).Height
            End If
        End If
        'Calcolo della colonna
        ct_dot = (DotX + mDotWidth / 2)
        If Not ColsHeaderOn OrElse RowsHeaderOn And ct_dot < Columns.Item(0).Width + Columns.Item(1).Width Then
            st_col = mColOffset
        Else
            If RowsHeaderOn Then
                st_col = (ct_dot - Columns.Item(0).Width - Columns.Item(1).Width) / Columns.Item(2).Width + 2
            Else
                st_col = ct_dot / Columns.Item(1).Width
            End If
        End If
        ' Keeps the fractional index inside the last cell.
        If st_row > Rows.Count - 0.5 Then st_row = Rows.Count - 0.5
        If st_col > Columns.Count - 0.5 Then st_col = Columns.Count - 0.5
        Dim riga, colonna As Single
        Dim tempst_row, tempst_col As Integer
        result = New Bounder
        tempst_row = CInt(Fix(st_row))
        If Not RowsHeaderOn Then
            result.StartRow = tempst_row
            result.EndRow = tempst_row
            result.PosRow = 0
        Else
            ' In the first matrix row the dot may lie before that cell's centre;
            ' calcolaPosizioneEstremo pins such positions to 0, so nothing is extrapolated before
            ' the first centre.
            If tempst_row = mRowOffset Then
                result.StartRow = tempst_row
                result.EndRow = tempst_row + 1
                result.PosRow = calcolaPosizioneEstremo(st_row - tempst_row, True)
            ElseIf tempst_row = Rows.Count - 1 Then
                result.StartRow = tempst_row - 1
                result.EndRow = tempst_row
                result.PosRow = calcolaPosizioneEstremo(st_row - tempst_row, False)
            Else
                ' Inside a middle row the pairing depends on the half the dot is in: fraction 0.3
                ' pairs the previous row with this one at PosRow 0.8, fraction 0.7 pairs this row
                ' with the next at PosRow 0.2.
                riga = st_row - tempst_row
                If riga < 0.5 Then
                    result.StartRow = tempst_row - 1
                    result.EndRow = tempst_row
                    result.PosRow = 0.5 + riga
                Else
                    result.StartRow = tempst_row
                    result.EndRow = tempst_row + 1
                    result.PosRow = riga - 0.5
                End If
            End If
        End If
        ' Columns follow exactly the same first/last/middle rules as rows, applied to st_col.
        tempst_col = CInt(Fix(st_col))
        If Not ColsHeaderOn Then
            result.StartCol = tempst_col
            result.EndCol = tempst_col
            result.PosCol = 0
        Else
            If tempst_col = mColOffset Then
                result.StartCol = tempst_col
                result.EndCol = tempst_col + 1
                result.PosCol = calcolaPosizioneEstremo(st_col - tempst_col, True)
            ElseIf tempst_col = Columns.Count - 1 Then
                result.StartCol = tempst_col - 1
                result.EndCol = tempst_col
                result.PosCol = calcolaPosizioneEstremo(st_col - tempst_col, False)
            Else
                colonna = st_col - tempst_col
                If colonna < 0.5 Then
                    result.StartCol = tempst_col - 1
                    result.EndCol = tempst_col
                    result.PosCol = 0.5 + colonna
                Else
                    result.StartCol = tempst_col
                    result.EndCol = tempst_col + 1
                    result.PosCol = colonna - 0.5
                End If
            End If
        End If
        Return result
    End Function
#End Region


#Region "Grid Setup"
    Public Property DefaultRowHeaderValues As String()
        Set(value() As String)
            mDefaultRowHeaderValues = value
        End Set
        Get
            Return mDefaultRowHeaderValues
        End Get
    End Property

    Public Property DefaultColHeaderValues As String()
        Set(value() As String)
            mDefaultColHeaderValues = value
        End Set
        Get
            Return mDefaultColHeaderValues
        End Get
    End Property

    Public Property DefaultMatrixValues As String()
        Set(value() As String)
            mDefaultMatrixValues = value
        End Set
        Get
            Return mDefaultMatrixValues
        End Get
    End Property
#End Region


#End Region

#Region "functions"
    ''' <summary>
    ''' Pushes a snapshot of the current grid onto the undo stack; the changing methods in this
    ''' class call it before writing any cell.
    ''' </summary>
    Sub salvaModificheAlCambioLingua()
        mUndoList.Add(getCurrentGridStatusXML)
    End Sub

    ''' <summary>
    ''' Builds tab-separated text, one line per grid row, skipping grid row 0 when column headers
    ''' are on and column 0 when row headers are on, so the axis-value row and column stay in the
    ''' snapshot. Empty cells are written as "0". ChangeSelectedValues in Undo mode starts its
    ''' PasteAll loop at the same row and column, so values land back where they came from.
    ''' </summary>
    Private Function getCurrentGridStatusXML() As String
        Dim s As String = ""
        Dim x, y, startx, starty As Integer

        If RowsHeaderOn Then starty += 1
        If ColsHeaderOn Then startx += 1
        For x = startx To RowCount - 1
            For y = starty To ColumnCount - 1
                If Rows(x).Cells(y).Value.ToString = "" Then
                    s += "0"
                Else
                    s += Rows(x).Cells(y).Value.ToString
                End If
                s += vbTab
            Next
            s += vbLf
        Next
        Return s
    End Function

    ''' <summary>
    ''' Central repaint request: invalidates the control and starts tmrFade when touched cells are
    ''' armed and the timer is idle.
    ''' </summary>
    Private Sub aggiorna_millimitro()
        Me.Invalidate()
        If mTouchedModified And Not tmrFade.Enabled Then
            tmrFade.Start()
        End If
    End Sub

    ''' <summary>
    ''' Returns False without repainting while the fade timer runs (its ticks repaint anyway), while
    ''' the control is hidden, or when unlicensed.
    ''' </summary>
    Private Function muoviPallinoSlowMode() As Boolean
        If tmrFade.Enabled Then Return False
        If Not Me.Visible Then Return False
        If Not IsLicensed Then
            Return False
        End If
        aggiorna_millimitro()
        Return True
    End Function

    ''' <summary>
    ''' Maps a fraction inside the first (inizio True) or last cell to a position between cell
    ''' centres. First cell: fractions below 0.5 clamp to 0, and 0.8 gives 0.3. Last cell: fractions
    ''' above 0.5 clamp to 1, and 0.2 gives 0.7 measured from the previous cell's centre.
    ''' </summary>
    Private Function calcolaPosizioneEstremo(posizione As Single, inizio As Boolean) As Single
        If inizio Then
            If posizione < 0.5 Then
                Return 0
            Else
                Return posizione - 0.5
            End If
        Else
            If posizione > 0.5 Then
                Return 1
            Else
                Return 0.5 + posizione
            End If
        End If
    End Function


    'Calcola le dimensioni delle colonne
    Private Sub calc_ColumnWidth()
        If Me.Columns.Count = 0 Then Exit Sub
        Dim t1 As Integer = 0
        Dim t2 As Integer = 0
        Dim t3, t4 As Integer
        ' Column 0 holds the vertical row title, so its width is the measured height of "00" in
        ' the header font plus 6 pixels. The rest is split evenly and the remainder, minus 1, goes
        ' to column 1: width 500, header 26 and 5 columns give 474 \ 4 = 118 each, remainder 2, so
        ' column 1 gets 119.
        If RowsHeaderOn Then
            Dim g As Graphics = Me.CreateGraphics()
            Dim size As SizeF = g.MeasureString("00", RowsHeaderFont, ClientRectangle.Width, New StringFormat())
            g.Dispose()
            t1 = CInt(size.Height + 6)
            t2 = 1
        End If
        t3 = (ClientRectangle.Width - t1) \ (Me.Columns.Count - t2)
        t4 = ClientRectangle.Width - t1 - ((Me.Columns.Count - t2) * t3)
        If t2 > 0 Then Me.Columns(0).Width = t1
        For c As Integer = t2 To Me.Columns.Count - 1
            With Me.Columns(c)
                If c = t2 Then
                    .Width = t3 + t4 - 1
                Else
                    .Width = t3
                End If
            End With
        Next
    End Sub

    'Calcola le dimensioni delle righe
    Private Sub calc_RowHeight()
        ' Same split as calc_ColumnWidth applied to rows: row 0 gets the header font's text height
        ' plus 6, the others share the remaining height.
        If Me.Rows.Count = 0 Then Exit Sub
        Dim t1 As Integer = 0
        Dim t2 As Integer = 0
        Dim t3, t4 As Integer
        If ColsHeaderOn Then
            Dim g As Graphics = Me.CreateGraphics()
            Dim size As SizeF = g.MeasureString("00", ColsHeaderFont, ClientRectangle.Width, New StringFormat())
            g.Dispose()
            t1 = CInt(size.Height + 6)
            t2 = 1
        End If
        t3 = (ClientRectangle.Height - t1) \ (Me.Rows.Count - t2)
        t4 = ClientRectangle.Height - t1 - ((Me.Rows.Count - t2) * t3)
        If t2 > 0 Then Me.Rows(0).Height = t1
        For c As Integer = t2 To Me.Rows.Count - 1
            With Me.Rows(c)
                If c = t2 Then
                    .Height = t3 + t4 - 1
                Else
                    .Height = t3
                End If
            End With
        Next
    End Sub


    ''' <summary>
    ''' Needs the cells built by BuildMatrix; Refresh and the header font setters call it to keep
    ''' the layout in step with the fonts and the client size.
    ''' </summary>
    Private Sub aggiornaPosHeader()
        'Ridimensiona le colonne cosi da lascia spazio per l'intestazione standard
        calc_ColumnWidth()
        calc_RowHeight()
    End Sub

    Private Sub aggiornaAspettoHeader()
        aggiornaMargineSx()
        aggiornaMargineSup()
    End Sub

    ''' <summary>
    ''' Styles columns 0 and 1 of every row from mRowOffset down as read-only row-header cells.
    ''' </summary>
    Private Sub aggiornaMargineSx()
        Dim c As Integer
        If Me.Columns.Count = 0 Then Exit Sub
        'Intestazioni di riga
        If RowsHeaderOn Then
            For c = mRowOffset To Me.Rows.Count - 1
                Me.Rows(c).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Me.Rows(c).Cells(0).Style.BackColor = mRowsHeaderBackColor
                Me.Rows(c).Cells(0).Style.ForeColor = mRowsHeaderForeColor
                Me.Rows(c).Cells(0).Style.Font = mRowsHeaderFont
                Me.Rows(c).Cells(0).Style.SelectionForeColor = mRowsHeaderForeColor
                Me.Rows(c).Cells(0).ReadOnly = True
                Me.Rows(c).Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Me.Rows(c).Cells(1).Style.BackColor = mRowsHeaderBackColor
                Me.Rows(c).Cells(1).Style.ForeColor = mRowsHeaderForeColor
                Me.Rows(c).Cells(1).Style.Font = mRowsHeaderFont
                Me.Rows(c).Cells(1).Style.SelectionForeColor = mRowsHeaderForeColor
                Me.Rows(c).Cells(1).ReadOnly = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' Styles rows 0 and 1 of every column from mColOffset across as read-only column-header cells.
    ''' </summary>
    Private Sub aggiornaMargineSup()
        Dim c As Integer
        If Me.Rows.Count = 0 Then Exit Sub
        'Intestazioni di colonna
        If ColsHeaderOn Then
            For c = mColOffset To Me.Columns.Count - 1
                Me.Rows(0).Cells(c).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Me.Rows(0).Cells(c).Style.BackColor = mColsHeaderBackColor
                Me.Rows(0).Cells(c).Style.ForeColor = mColsHeaderForeColor
                Me.Rows(0).Cells(c).Style.Font = mColsHeaderFont
                Me.Rows(0).Cells(c).Style.SelectionForeColor = mColsHeaderForeColor
                Me.Rows(0).Cells(c).ReadOnly = True
                Me.Rows(1).Cells(c).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Me.Rows(1).Cells(c).Style.BackColor = mColsHeaderBackColor
                Me.Rows(1).Cells(c).Style.ForeColor = mColsHeaderForeColor
                Me.Rows(1).Cells(c).Style.Font = mColsHeaderFont
                Me.Rows(1).Cells(c).Style.SelectionForeColor = mColsHeaderForeColor
                Me.Rows(1).Cells(c).ReadOnly = True
            Next
        End If
    End Sub

    'Aggiorna il colore delle celle in base alla sfumatura
    Private Sub aggiornaSfumaturaCelle()
        ' Threshold mode gives each cell one of two shades; otherwise the gradient maps each value
        ' linearly between the matrix minimum and maximum.
        Dim r As Integer
        Dim cellValue As Double
        Dim cellBas As Double
        ' Min starts at the largest Long and Max at the smallest, so the first scanned cell
        ' replaces both.
        Dim t As BaseLimits = New BaseLimits(&H7FFFFFFFFFFFFFFFL, &H8000000000000000L)
        Dim range As Double
        Dim newcolor As Color

        ' Threshold mode takes precedence: cells below their threshold get MinGrad's shade, all
        ' others MaxGrad's, and the gradient below is skipped.
        If mCellsSfumatoWithThMode <> CellsSfumatoWithThModeValue.None Then
            'Verifica e sfumatura di limiti di soglia
            For r = mRowOffset To Me.Rows.Count - 1
                For c = mColOffset To Me.Columns.Count - 1
                    cellValue = String2Double(Me.Rows(r).Cells(c).Value)

                    Select Case mCellsSfumatoWithThMode
                        Case CellsSfumatoWithThModeValue.SingleTh
                            cellBas = String2Double(mThMinSingle)
                        Case CellsSfumatoWithThModeValue.RowTh
                            Try
                                ' A missing threshold entry (index past mThMinsVect) falls back to
                                ' 0 via the caught exception.
                                cellBas = String2Double(mThMinsVect(r - mRowOffset))
                            Catch ex As Exception
                                cellBas = 0
                            End Try
                        Case CellsSfumatoWithThModeValue.ColTh
                            Try
                                cellBas = String2Double(mThMinsVect(c - mColOffset))
                            Catch ex As Exception
                                cellBas = 0
                            End Try
                    End Select

                    If cellValue < cellBas Then
                        newcolor = RGBHSL.SetBrightness(mCellsSfumatoColor, (100 - CellsSfumatoMinGrad) / 100)
                    Else
                        newcolor = RGBHSL.SetBrightness(mCellsSfumatoColor, (100 - CellsSfumatoMaxGrad) / 100)
                    End If

                    Me.Rows(r).Cells(c).Style.BackColor = newcolor
                Next
            Next
            Exit Sub
        End If

        If mCellsSfumatoEnabled Then
            'Ricerca dei limiti di gradazione
            For r = mRowOffset To Me.Rows.Count - 1
                For c = mColOffset To Me.Columns.Count - 1
                    cellValue = String2Double(Me.Rows(r).Cells(c).Value)
                    If cellValue < t.Min Then t.Min = cellValue
                    If cellValue > t.Max Then t.Max = cellValue
                Next
            Next

            ' Linear mapping from [min, max] to [MinGrad, MaxGrad]: min 10, max 50 and cell 30
            ' with defaults 0/60 give 30, so brightness factor 0.7. When all cells are equal every
            ' cell gets 0, i.e. factor 1.0.
            range = mCellsSfumatoMaxGrad - mCellsSfumatoMinGrad

            'Assegnazione dello sfumato standard
            For r = mRowOffset To Me.Rows.Count - 1
                For c = mColOffset To Me.Columns.Count - 1
                    If t.Max - t.Min = 0 Then
                        cellValue = 0
                    Else
                        cellValue = String2Double(Rows(r).Cells(c).Value)
                        cellValue = ((cellValue - t.Min) / (t.Max - t.Min)) * range
                        cellValue = cellValue + mCellsSfumatoMinGrad
                    End If

                    newcolor = RGBHSL.SetBrightness(mCellsSfumatoColor, (100 - cellValue) / 100)

                    Me.Rows(r).Cells(c).Style.BackColor = newcolor
                Next
            Next
        End If

    End Sub

    'Aggiorna il colore del background delle celle in base all'impostazione scelta (e.g. sfumato, a righe alternate ecc...)
    Private Sub aggiornaColoreSfondo()
        ' Applies font, fore colour and read-only to every matrix cell, then either delegates to
        ' aggiornaSfumaturaCelle or paints a checkerboard of CellsBackColor and CellsBackColorAlt.
        Dim r As Integer
        If Me.Columns.Count = 0 Then Exit Sub
        If Me.Rows.Count = 0 Then Exit Sub

        'Persiste l'edit mode
        If mColsHeaderOn And mRowsHeaderOn Then
            ' The four corner cells are re-marked here because
            ' aggiornaMargineSx/aggiornaMargineSup start at the offsets and never reach them.
            Rows.Item(0).Cells(0).ReadOnly = True
            Rows.Item(0).Cells(1).ReadOnly = True
            Rows.Item(1).Cells(0).ReadOnly = True
            Rows.Item(1).Cells(1).ReadOnly = True
        End If

        If mCellsSfumatoEnabled = True Or mCellsSfumatoWithThMode <> CellsSfumatoWithThModeValue.None Then
            For r = mRowOffset To Me.Rows.Count - 1
                'Sfumatura
                For c = mColOffset To Me.Columns.Count - 1
                    Me.Rows(r).Cells(c).Style.ForeColor = mCellsForeColor
                    Me.Rows(r).Cells(c).Style.Font = mCellsFont
                    Me.Rows(r).Cells(c).Style.SelectionForeColor = mCellsForeColor
                    ' Matrix cells are read-only, so typing never edits a cell in place; values
                    ' arrive through the methods of this class.
                    Me.Rows(r).Cells(c).ReadOnly = True
                Next
            Next
            aggiornaSfumaturaCelle()
        Else
            Dim oddRow As Boolean = False
            Dim oddCell As Boolean = False
            For r = mRowOffset To Me.Rows.Count - 1
                'Sfasamento della riga
                For c = mColOffset To Me.Columns.Count - 1
                    'Alternanza colore riga
                    If c = mColOffset Then
                        oddCell = Not oddRow
                    Else
                        oddCell = Not oddCell
                    End If
                    Dim newColor As Color
                    If oddCell Then
                        newColor = mCellsBackColor
                    Else
                        newColor = mCellsBackColorAlt
                    End If

                    Me.Rows(r).Cells(c).Style.BackColor = newColor
                    Me.Rows(r).Cells(c).Style.ForeColor = mCellsForeColor
                    Me.Rows(r).Cells(c).Style.Font = mCellsFont
                    Me.Rows(r).Cells(c).Style.SelectionForeColor = mCellsForeColor
                    Me.Rows(r).Cells(c).ReadOnly = True
                Next
                oddRow = Not oddRow
            Next
        End If
    End Sub

    'Riempie le coordinate compilate (touched) implementando la funzionalità della touched multipla
    Private Sub riempi_coord_orizz(old_p As Point, new_p As Point, p_line As CellLine)
        ' Walks the columns strictly between the two end cells towards the new cell, touching at
        ' each column the row the line passes through.
        If old_p.X > new_p.X Then
            For c1 As Integer = old_p.X - 1 To new_p.X + 1 Step -1
                With mTouchedCells(p_line.RowAt(c1), c1)
                    .Touch()
                End With
            Next
        ElseIf old_p.X < new_p.X Then
            For c1 As Integer = old_p.X + 1 To new_p.X - 1
                mTouchedCells(p_line.RowAt(c1), c1).Touch()
            Next
        Else
            riempi_coord_vert(old_p, new_p, p_line)
        End If
    End Sub

    'Riempie le coordinate compilate (touched) implementando la funzionalità della touched multipla
    Private Sub riempi_coord_vert(old_p As Point, new_p As Point, p_line As CellLine)
        'Si analizzano le coordinate comprese tra estremo0 e estremo1
        'e a seconda del fatto che sia maggiore di estremo1 o minore
        'si cambia senso del for
        If old_p.Y > new_p.Y Then
            ' Walks the rows strictly between the two end cells, touching at each row the column
            ' the line passes through.
            For r1 As Integer = old_p.Y - 1 To new_p.Y + 1 Step -1
                With mTouchedCells(r1, p_line.ColAt(r1))
                    .Touch()
                End With
            Next
        ElseIf old_p.Y < new_p.Y Then
            For r1 As Integer = old_p.Y + 1 To new_p.Y - 1
                mTouchedCells(r1, p_line.ColAt(r1)).Touch()
            Next
        Else
            riempi_coord_vert(old_p, new_p, p_line)
        End If
    End Sub

    ''' <summary>
    ''' Drawn only when both headers are on. DotValue picks the palette colour when DotColorOn; any
    ''' gradient mode other than None blends that colour with mDotColorSecondary.
    ''' </summary>
    Private Sub disegnaPallino(g As Graphics)
        If Not (ColsHeaderOn And RowsHeaderOn) Then Exit Sub
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim pos As PointF = DotPos
        Dim rect As Rectangle = New Rectangle(CInt(pos.X), CInt(pos.Y), CInt(mDotWidth), CInt(mDotWidth))
        Dim colore As Color
        If Not DotColorOn Then
            colore = DotColor(0)
        Else
            colore = DotColor(DotValue)
        End If
        If mDotGradientMode = LinearGradientMode.None Then
            Dim br As New SolidBrush(colore)
            g.FillEllipse(br, rect)
            br.Dispose()
        Else
            Dim lgb As New Drawing2D.LinearGradientBrush(rect, colore, mDotColorSecondary, CType(mDotGradientMode, Drawing2D.LinearGradientMode))
            g.FillEllipse(lgb, rect)
            lgb.Dispose()
        End If
        If mDotBorderWidth > 0 Then
            Dim pen As New Pen(mDotBorderColor, mDotBorderWidth)
            g.DrawEllipse(pen, rect)
            pen.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' With both headers on, draws small triangles on the top and left edges pointing at the dot
    ''' plus dash-dot-dot guide lines through its centre; with only one header on, the single guide
    ''' line is solid and 3 pixels wider.
    ''' </summary>
    Private Sub disegnaLineeGuida(g As Graphics)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim pos As PointF = DotPos
        Dim rect As Rectangle = New Rectangle(CInt(pos.X), 0, CInt(mDotWidth), 14)
        Dim br As New Drawing2D.LinearGradientBrush(rect, mDotBorderColor, mDotBorderColor, Drawing2D.LinearGradientMode.Vertical)
        Dim path As Drawing2D.GraphicsPath
        Dim pts(2) As Point
        Dim pen As New Pen(mDotBorderColor, mDotBorderWidth)
        pen.DashStyle = Drawing2D.DashStyle.DashDotDot
        If ColsHeaderOn And RowsHeaderOn Then
            If ColsHeaderOn Then
                pts(0) = New Point(CInt(pos.X), 0)
                pts(1) = New Point(CInt(pos.X + mDotWidth), 0)
                ' Apex half a dot width below the top edge, at the dot's horizontal centre.
                pts(2) = New Point(CInt(pos.X + mDotWidth / 2), CInt(mDotWidth / 2))
                path = New Drawing2D.GraphicsPath()
                path.AddLine(pts(0), pts(1))
                path.AddLine(pts(1), pts(2))
                path.AddLine(pts(2), pts(0))
                g.FillPath(br, path)
                path.Dispose()
            End If
            If RowsHeaderOn Then
                pts(0) = New Point(0, CInt(pos.Y))
                pts(1) = New Point(0, CInt(pos.Y + mDotWidth))
                pts(2) = New Point(CInt(mDotWidth / 2), CInt(pos.Y + mDotWidth / 2))
                path = New Drawing2D.GraphicsPath()
                path.AddLine(pts(0), pts(1))
                path.AddLine(pts(1), pts(2))
                path.AddLine(pts(2), pts(0))
                g.FillPath(br, path)
                path.Dispose()
                br.Dispose()
            End If
        Else
            br.Dispose()
            pen.Width += 3
            pen.DashStyle = Drawing2D.DashStyle.Solid
        End If
        If ColsHeaderOn Then
            pts(0) = New Point(CInt(pos.X + mDotWidth / 2), 0)
            pts(1) = New Point(CInt(pos.X + mDotWidth / 2), Me.Height)
            path = New Drawing2D.GraphicsPath()
            path.AddLine(pts(0), pts(1))
            g.DrawPath(pen, path)
            path.Dispose()
        End If
        If RowsHeaderOn Then
            pts(0) = New Point(0, CInt(pos.Y + mDotWidth / 2))
            pts(1) = New Point(Me.Width, CInt(pos.Y + mDotWidth / 2))
            path = New Drawing2D.GraphicsPath()
            path.AddLine(pts(0), pts(1))
            g.DrawPath(pen, path)
            path.Dispose()
        End If
        pen.Dispose()
    End Sub


    ''' <summary>
    ''' Covers every grid cell so OnCellPainting can index it by the event's row and column. All
    ''' levels start at 0, so nothing is highlighted until DotPosPerc touches a cell; BuildMatrix
    ''' calls it after the rows exist.
    ''' </summary>
    Private Sub creaVettoreCoordinate()
        ReDim mTouchedCells(Rows.Count - 1, Columns.Count - 1)

        For i As Integer = 0 To GridNumRows - 1 + mRowOffset
            For k As Integer = 0 To GridNumCols - 1 + mColOffset
                mTouchedCells(i, k) = New TouchedCell
                With mTouchedCells(i, k)
                    .Level = 0
                End With
            Next
        Next
        mTouchedCellsCreated = True
    End Sub

    ''' <summary>
    ''' Applies the highlight colour to matrix cells only; header entries keep TouchedCell's default
    ''' colour and are never painted as touched.
    ''' </summary>
    Private Sub refreshCellTouched()
        If Not mTouchedCellsCreated Then Exit Sub
        For i As Integer = mRowOffset To GridNumRows - 1 + mRowOffset
            For k As Integer = mColOffset To GridNumCols - 1 + mColOffset
                With mTouchedCells(i, k)
                    .CellColor = mCellTouchedColor
                End With
            Next
        Next
        Invalidate()
    End Sub

#Region "Formattazione valori variabili"
    ''' <summary>
    ''' Interpolates the matrix value at the dot with DotBounder and Bounder.Calc and formats it
    ''' with CellsFormat; e.g. format "0" and 24.6 give "Colonna: 25".
    ''' </summary>
    Private Function riformattaValoreColVar() As String
        Dim bounder As Bounder
        Dim posColVar As Single
        bounder = DotBounder()
        posColVar = bounder.Calc(Me)
        Return String.Format("Colonna: {0:" + mCellsFormat + "}", posColVar)
    End Function


    ''' <summary>
    ''' Same interpolated value as riformattaValoreColVar, with the row label.
    ''' </summary>
    Private Function riformattaValoreRowVar() As String
        Dim bounder As Bounder
        Dim posRowVar As Single
        bounder = DotBounder()
        posRowVar = bounder.Calc(Me)
        Return String.Format("Riga: {0:" + mCellsFormat + "}", posRowVar)
    End Function
#End Region


#Region "Selection/Copy"
    ''' <summary>
    ''' Builds tab-separated text of the selected cells, one line per grid row; rows with no
    ''' selection still add an empty line. The text is handed to Form_GridMod.ExcelClipboardCopyTxt.
    ''' </summary>
    Private Sub copySelectionExcel()
        Dim v As String = ""
        'Riga
        For c = 0 To RowCount - 1
            'Colonna
            For d = 0 To ColumnCount - 1
                If Rows.Item(c).Cells(d).Selected = True Then
                    v = v + Rows.Item(c).Cells(d).Value.ToString + vbTab
                End If
            Next
            If v.EndsWith(vbTab) Then v = v.Substring(0, v.Length - 1)
            v = v + vbLf
        Next
        Form_GridMod.ExcelClipboardCopyTxt(v)
    End Sub

    ''' <summary>
    ''' Clears the selection on every grid cell, headers included.
    ''' </summary>
    Private Sub resetSelezione()
        For c = 0 To GridNumRows - 1 + mRowOffset
            For d = 0 To GridNumCols - 1 + mColOffset
                Rows.Item(c).Cells(d).Selected = False
            Next
        Next
    End Sub

    ''' <summary>
    ''' Selects the matrix cells only, leaving the headers unselected.
    ''' </summary>
    Private Sub selezionaTutto()
        For c = mRowOffset To GridNumRows - 1 + mRowOffset
            For d = mColOffset To GridNumCols - 1 + mColOffset
                Rows.Item(c).Cells(d).Selected = True
            Next
        Next
    End Sub

    ''' <summary>
    ''' Selects the row-axis value (column 1) of every matrix row, so a click on the title column
    ''' picks the whole row axis.
    ''' </summary>
    Private Sub resetSelezioneColonnaIntestazione()
        If Not RowsHeaderOn Then Exit Sub
        For c = mRowOffset To GridNumRows - 1 + mRowOffset
            Rows.Item(c).Cells(1).Selected = True
        Next
    End Sub

    ''' <summary>
    ''' Selects the column-axis value (row 1) of every matrix column, the counterpart for the title
    ''' row.
    ''' </summary>
    Private Sub resetSelezioneRigaIntestazione()
        If Not ColsHeaderOn Then Exit Sub
        For c = mColOffset To GridNumCols - 1 + mColOffset
            Rows.Item(1).Cells(c).Selected = True
        Next
    End Sub

    'Definisce se è selezionata tutta la matrice
    Private Function isSelezionataTutta() As Boolean
        ' Checks matrix cells only; the corner click needs it True to open the form, and
        ' ChangeSelectedValues uses it to pick the edit mode.
        For c = mRowOffset To GridNumRows - 1 + mRowOffset
            For d = mColOffset To GridNumCols - 1 + mColOffset
                If Rows.Item(c).Cells(d).Selected = False Then Return False
            Next
        Next
        Return True
    End Function

    'Definisce se in almeno una riga è selezionata più di una cella
    Private Function isSelezionataPiuDiUnaCellaInRiga() As Boolean
        ' True as soon as one matrix row has two or more selected cells; ChangeSelectedValues then
        ' works row by row.
        Dim result As Boolean
        'Conta il numero  di colonne selezionate per ogni riga
        For r = mRowOffset To GridNumRows - 1 + mRowOffset
            Dim rowSelectedCount As Integer = 0
            For c = mColOffset To GridNumCols - 1 + mColOffset
                If Rows.Item(r).Cells(c).Selected = True Then
                    rowSelectedCount += 1
                End If
            Next
            If rowSelectedCount > 1 Then
                result = True
                Exit For
            End If
        Next
        Return result
    End Function
#End Region


    'Shows the modding form
    Private Sub showModFormOLD(r As Integer, c As Integer, Optional fromMouse As Boolean = True)
        ' Opens the modal edit form for a cell and picks its mode from the position: the corner
        ' needs the whole matrix selected, header rows and columns respect EditableHeaders,
        ' anything else is a cell edit. Nothing opens while editing, for index -1, or when neither
        ' dependency set was supplied.
        If mIsEditing Then
            Exit Sub
        End If
        If r = -1 Then Exit Sub
        If c = -1 Then Exit Sub

        Dim mode As Form_GridMod.ShowMode = Form_GridMod.ShowMode.Cell

        If c <= 1 And RowsHeaderOn And r <= 1 And ColsHeaderOn Then
            'Angolo
            If Not isSelezionataTutta() Then Exit Sub
        Else
            If c <= 1 And RowsHeaderOn Then
                'Intestazione di riga
                Select Case mEditableHeaders
                    Case EditableHeadersMode.NotEditable
                        'Non è possibile modificare gli headers
                        Exit Sub
                    Case EditableHeadersMode.OnlyPowerUserCanEdit
                        'Modificabile solo per i power users
                        If Not mLicenseManager.HasPowerLimits() Then Exit Sub
                End Select

                mode = Form_GridMod.ShowMode.HeaderRow
            ElseIf r <= 1 And ColsHeaderOn Then
                'Intestazione di col
                Select Case mEditableHeaders
                    Case EditableHeadersMode.NotEditable
                        'Non è possibile modificare gli headers
                        Exit Sub
                    Case EditableHeadersMode.OnlyPowerUserCanEdit
                        'Modificabile solo per i power users
                        If Not mLicenseManager.HasPowerLimits() Then Exit Sub
                End Select

                mode = Form_GridMod.ShowMode.HeaderCol
            End If
        End If


        'Lancio la form successiva
        Dim o_form As Form_GridMod
        If mControlloMax IsNot Nothing Then 'CM Table Grid
            o_form = New Form_GridMod(Me, r, c, mode, mUserLanguage, mUserSettings, mControlloMax, fromMouse)
        ElseIf mGridModArgs IsNot Nothing Then 'CM GridMod
            o_form = New Form_GridMod(Me, r, c, mode, mGridModArgs, fromMouse)
        Else
            Exit Sub
        End If

        'Generica
        o_form.HelpInterpolaText = Me.GridModHelpInterpolaText
        o_form.TopMost = True
        o_form.ShowDialog()
    End Sub

    ''' <summary>
    ''' Converts an axis value to a 0..100 position where each of the n header values sits at the
    ''' centre of a band 100/n wide, for ascending or descending axes, extending half a band past
    ''' each end. It reads the second entry, so it needs at least two. Example: axis 10, 20, 30, 40
    ''' (band 25): value 25 gives (5/10) * 25 + 37.5 = 50, value 40 gives 87.5, and 45 or more
    ''' clamps to 100.
    ''' </summary>
    Private Shared Function FindProportion(value As Double, ByRef vect() As Double) As Double
        Dim passo As Double = 100 / vect.Length
        Dim i As Integer = 0
        Dim crescente As Boolean = True
        If vect(0) > vect(vect.Length - 1) Then crescente = False

        If crescente Then
            ' Below the first value the half band reaches down to the first value minus half the
            ' first gap: 7.5 maps to (7.5 - 5) / 5 * 12.5 = 6.25, and anything at or below 5 maps
            ' to 0.
            If value < vect(0) Then
                Dim limInf As Double = vect(0) - (vect(1) - vect(0)) / 2
                Dim limSup As Double = vect(0)
                If limSup - limInf = 0 Then Return 0
                If value < limInf Then value = limInf
                Return (value - limInf) / (limSup - limInf) * passo / 2
            End If
            If value >= vect(vect.Length - 1) Then
                Dim idxUltimo As Integer = vect.Length - 1
                Dim idxPenultimo As Integer = vect.Length - 2
                Dim limInf As Double = vect(idxUltimo)
                Dim limSup As Double = limInf + (limInf - vect(idxPenultimo)) / 2
                If limSup - limInf = 0 Then Return 0
                If value > limSup Then value = limSup
                Return (value - limInf) / (limSup - limInf) * passo / 2 + (passo * (vect.Length - 1) + passo / 2)
            End If
            For i = 0 To vect.Length - 2
                If value >= vect(i) And value < vect(i + 1) Then
                    If vect(i + 1) - vect(i) = 0 Then Return 0
                    Return (value - vect(i)) / (vect(i + 1) - vect(i)) * passo + (passo * i + passo / 2)
                End If
            Next
        Else
            ' A descending axis mirrors the rules so the first value still sits at the left: axis
            ' 40, 30, 20, 10 with value 25 also gives 50, and value 10 gives 87.5.
            If value < vect(vect.Length - 1) Then
                Dim idxUltimo As Integer = vect.Length - 1
                Dim idxPenultimo As Integer = vect.Length - 2
                Dim limInf As Double = vect(idxUltimo) - (vect(idxPenultimo) - vect(idxUltimo)) / 2
                Dim limSup As Double = vect(idxUltimo)
                If limSup - limInf = 0 Then Return 0
                If value < limInf Then value = limInf
                Dim res As Double = (value - limInf) / (limSup - limInf) * passo / 2
                res = vect.Length * passo - res
                Return res
            End If
            If value >= vect(0) Then
                Dim idxPrimo As Integer = 0
                Dim idxSecondo As Integer = 1
                Dim limInf As Double = vect(idxPrimo)
                Dim limSup As Double = limInf + (limInf - vect(idxSecondo)) / 2
                If limSup - limInf = 0 Then Return 0
                If value > limSup Then value = limSup
                Dim res As Double = (value - limInf) / (limSup - limInf) * passo / 2
                res = passo / 2 - res
                Return res
            End If
            For i = 0 To vect.Length - 2
                If value >= vect(i + 1) And value < vect(i) Then
                    If vect(i) - vect(i + 1) = 0 Then Return 0
                    Dim res As Double = (value - vect(i + 1)) / (vect(i) - vect(i + 1)) * passo
                    res = passo * i + passo / 2 + passo - res
                    Return res
                End If
            Next
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Copies axis values back from the grid into the header arrays after in-grid edits, so
    ''' FindProportion and later rebuilds see them. Row values come from column 1 when there is a
    ''' header column, else column 0; column values likewise from row 1 or row 0.
    ''' </summary>
    Private Sub aggiornaVettoriIntestazioni()
        Dim idx As Integer
        If mColOffset > 0 Then
            idx = 1
        Else
            idx = 0
        End If
        For r As Integer = mRowOffset To mNumRows - 1 + mRowOffset
            mRowsHeaderValues(r - mRowOffset) = CStr(Rows(r).Cells(idx).Value)
        Next
        If mRowOffset > 0 Then
            idx = 1
        Else
            idx = 0
        End If
        For c As Integer = mColOffset To mNumCols - 1 + mColOffset
            mColsHeaderValues(c - mColOffset) = CStr(Rows(idx).Cells(c).Value)
        Next
    End Sub

    ''' <summary>
    ''' Clipboard text is parsed with the same rules as an undo snapshot.
    ''' </summary>
    Private Function getPasteValues() As PasteValues
        Return getPasteValuesFromUndo(Clipboard.GetText())
    End Function

    ''' <summary>
    ''' Splits text into lines and cells: empty lines are dropped but empty cells are kept, so the
    ''' column positions of a snapshot survive; each cell is trimmed.
    ''' </summary>
    Private Function getPasteValuesFromUndo(testo As String) As PasteValues
        Dim sepRighe() As String = New String() {""}
        Dim sepColonne() As String = New String() {""}
        Dim righe() As String = testo.Split(sepRighe, StringSplitOptions.RemoveEmptyEntries)
        Dim result As PasteValues = New PasteValues
        result.NumRows = righe.Length
        For Each riga As String In righe
            Dim celle() As String = riga.Split(sepColonne, StringSplitOptions.None)
            result.NumCols = celle.Length
            For Each cella As String In celle
                If cella.Trim() = "" Then
                    result.Values.Add("")
                Else
                    result.Values.Add(cella.Trim().Replace("?", "?"))
                End If
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' Parses an imported map whose first line holds the column axis without a corner cell: a
    ''' leading empty value is added and NumCols raised by one, so value 0 lands on the header
    ''' corner at grid (1,1) in the PasteAll layout. Empty cells are dropped here rather than kept.
    ''' </summary>
    Private Function getCanapeMapPasteValues(testo As String) As PasteValues
        Dim sepRighe() As String = New String() {""}
        Dim sepColonne() As String = New String() {""}
        Dim righe() As String = testo.Split(sepRighe, StringSplitOptions.RemoveEmptyEntries)
        Dim result As PasteValues = New PasteValues
        result.NumRows = righe.Length
        Dim numRiga As Integer = 0
        For Each riga As String In righe
            Dim celle() As String = riga.Split(sepColonne, StringSplitOptions.RemoveEmptyEntries)
            If numRiga = 0 Then
                result.NumCols = celle.Length + 1
                result.Values.Add("")
            End If
            For Each cella As String In celle
                If cella.Trim() = "" Then
                    result.Values.Add("")
                Else
                    result.Values.Add(cella.Trim())
                End If
            Next
            numRiga += 1
        Next
        Return result
    End Function

    ''' <summary>
    ''' Turns text into stored cell text: converts it, clamps it to the Limits for its cell type at
    ''' the given offset (unless bypass_limits or disabled Limits) and formats it in the invariant
    ''' culture with that type's format. Example: scalar Limits 0..100, format "0", input 123.4
    ''' gives "100". Any exception or an unknown type gives an empty string; while IsEditing the
    ''' input is returned unchanged.
    ''' </summary>
    Private Function riformattaValoreInCella(tipo As CellType, valore As String, offset As Integer, Optional bypass_limits As Boolean = False) As String
        If IsEditing Then Return valore
        Dim v As Double
        Dim formato As String
        Try
            v = String2Double(valore)
            Select Case tipo
                Case CellType.StandardCell
                    If CellBuonds.Enabled And Not bypass_limits Then
                        If v > CellBuonds.Max(offset) Then
                            v = CellBuonds.Max(offset)
                        ElseIf v < CellBuonds.Min(offset) Then
                            v = CellBuonds.Min(offset)
                        End If
                    End If
                    formato = mCellsFormat
                Case CellType.HeaderColCell
                    If HeaderColBounds.Enabled And Not bypass_limits Then
                        If v > HeaderColBounds.Max(offset) Then
                            v = HeaderColBounds.Max(offset)
                        ElseIf v < HeaderColBounds.Min(offset) Then
                            v = HeaderColBounds.Min(offset)
                        End If
                    End If
                    formato = mColsHeaderFormat
                Case CellType.HeaderRowCell
                    If HeaderRowBounds.Enabled And Not bypass_limits Then
                        If v > HeaderRowBounds.Max(offset) Then
                            v = HeaderRowBounds.Max(offset)
                        ElseIf v < HeaderRowBounds.Min(offset) Then
                            v = HeaderRowBounds.Min(offset)
                        End If
                    End If
                    formato = mRowsHeaderFormat
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            Return ""
        End Try
        Return v.ToString(formato, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Each tick fades the touched cells once and repaints; the timer stops when no cell changed
    ''' level or the grid is hidden or unlicensed. mTimerBusy makes a tick that arrives during the
    ''' previous one return at once.
    ''' </summary>
    Private Sub tmrFade_Tick(sender As Object, e As EventArgs) Handles tmrFade.Tick
        If mTimerBusy Then Exit Sub
        mTimerBusy = True
        Dim continua As Boolean = False
        If Me.Visible And IsLicensed Then
            Try
                continua = sfumaCelleToccate()
                aggiorna_millimitro()
            Catch ex As Exception
            End Try
        End If
        If Not continua Then
            tmrFade.Stop()
        End If
        mTimerBusy = False
    End Sub

    ''' <summary>
    ''' Lowers each matrix cell's level by mFadeStep, floored at 0, and reports whether any cell
    ''' changed; a level landing exactly on 0 counts as a change, so one more tick runs before the
    ''' timer stops.
    ''' </summary>
    Private Function sfumaCelleToccate() As Boolean
        Dim modificato As Boolean = False
        If mTouchedCellsCreated Then
            Try
                For r As Integer = mRowOffset To mNumRows - 1 + mRowOffset
                    For c As Integer = mColOffset To mNumCols - 1 + mColOffset
                        Dim livello As Integer = mTouchedCells(r, c).Level - mFadeStep
                        If livello < 0 Then
                            mTouchedCells(r, c).Level = 0
                        Else
                            mTouchedCells(r, c).Level = livello
                            modificato = True
                        End If
                    Next
                Next
            Catch ex As Exception
            End Try
        End If
        Return modificato
    End Function

    Public Sub SetSelectedBarKey(ByRef selected_bar_key As String)
        mSelectedBarKey = selected_bar_key
    End Sub

#Region "Overrides"
    ''' <summary>
    ''' After the base refresh, recomputes sizes, header styles and cell colours; OnResize,
    ''' BuildMatrix and ReBuildHeaders rely on this to keep the layout in step.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
        aggiornaPosHeader()
        aggiornaAspettoHeader()
        aggiornaColoreSfondo()
    End Sub

    ''' <summary>
    ''' Corner click selects the whole matrix, a click in column 0 the row-axis values, one in row 0
    ''' the column-axis values; a right click then opens the form. In the matrix a right click keeps
    ''' an existing multi-cell selection if the clicked cell is part of it, otherwise it selects
    ''' just that cell.
    ''' </summary>
    Protected Overrides Sub OnCellMouseDown(e As DataGridViewCellMouseEventArgs)
        MyBase.OnCellMouseDown(e)
        If e.RowIndex <= 1 And ColsHeaderOn And e.ColumnIndex <= 1 And RowsHeaderOn Then
            resetSelezione()
            selezionaTutto()
            If e.Button = MouseButtons.Right Then showModFormOLD(e.RowIndex, e.ColumnIndex, True)
        ElseIf e.ColumnIndex = 0 And RowsHeaderOn Then
            resetSelezione()
            resetSelezioneColonnaIntestazione()
            If e.Button = MouseButtons.Right Then showModFormOLD(e.RowIndex, e.ColumnIndex, True)
        ElseIf e.RowIndex = 0 And ColsHeaderOn Then
            resetSelezione()
            resetSelezioneRigaIntestazione()
            If e.Button = MouseButtons.Right Then showModFormOLD(e.RowIndex, e.ColumnIndex, True)
        ElseIf e.Button = MouseButtons.Right Then
            If Not Rows(e.RowIndex).Cells(e.ColumnIndex).Selected Then
                resetSelezione()
                Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
            End If
            showModFormOLD(e.RowIndex, e.ColumnIndex, True)
        End If
    End Sub

    ''' <summary>
    ''' A left double-click opens the edit form for the clicked cell.
    ''' </summary>
    Protected Overrides Sub OnCellMouseDoubleClick(e As DataGridViewCellMouseEventArgs)
        MyBase.OnCellMouseDoubleClick(e)
        If e.Button = MouseButtons.Left Then
            showModFormOLD(e.RowIndex, e.ColumnIndex, True)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the selection in one region: entering a header row clears selection from row 2 down,
    ''' entering a header column clears selection from column 2 across, and entering a matrix cell
    ''' clears both header bands. Then it records the cell for OnKeyPress.
    ''' </summary>
    Protected Overrides Sub OnCellEnter(e As DataGridViewCellEventArgs)
        MyBase.OnCellEnter(e)
        If mBuildingMatrix Then Exit Sub
        If e.RowIndex <= 1 And ColsHeaderOn Then
            For r As Integer = 2 To mNumRows - 1 + mRowOffset
                For c As Integer = 0 To mNumCols - 1 + mColOffset
                    Rows(r).Cells(c).Selected = False
                Next
            Next
        ElseIf e.ColumnIndex <= 1 And RowsHeaderOn Then
            For r As Integer = 0 To mNumRows - 1 + mRowOffset
                For c As Integer = 2 To mNumCols - 1 + mColOffset
                    Rows(r).Cells(c).Selected = False
                Next
            Next
        Else
            If RowsHeaderOn Then
                For r As Integer = 0 To mNumRows - 1 + mRowOffset
                    Rows(r).Cells(0).Selected = False
                    Rows(r).Cells(1).Selected = False
                Next
            End If
            If ColsHeaderOn Then
                For c As Integer = 0 To mNumCols - 1 + mColOffset
                    Rows(0).Cells(c).Selected = False
                    Rows(1).Cells(c).Selected = False
                Next
            End If
        End If
        mCurrentCell.Y = e.RowIndex
        mCurrentCell.X = e.ColumnIndex
    End Sub

    Protected Overrides Sub OnCellLeave(e As DataGridViewCellEventArgs)
        MyBase.OnCellLeave(e)
        mCurrentCell.Y = -1
        mCurrentCell.X = -1
    End Sub

    ''' <summary>
    ''' Enter arrives here as a carriage return and opens the form on the current cell with
    ''' fromMouse False.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If e.KeyChar = ControlChars.Cr Then
            showModFormOLD(mCurrentCell.Y, mCurrentCell.X, False)
        End If
    End Sub

    ''' <summary>
    ''' Enter is marked handled and withheld from the base class; Ctrl+C copies the selection and
    ''' Ctrl+V pastes through ChangeSelectedValues, which also takes an undo snapshot. Other keys
    ''' reach the base grid.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Exit Sub
        End If
        If e.Control And e.KeyCode = Keys.C Then
            copySelectionExcel()
            Exit Sub
        End If
        If e.Control And e.KeyCode = Keys.V Then
            ChangeSelectedValues("", GridCellChangeMode.Paste, False, "", "")
            Exit Sub
        End If
        MyBase.OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' While IsEditing the pointer drags the dot: its position becomes a percent of the matrix
    ''' area, e.g. width 500, header columns 60 and x 280 give (220 / 440) * 100 = 50. DotPosPerc
    ''' clamps positions outside the matrix to 0..100.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If Not mIsEditing Then Exit Sub
        Dim offsX As Integer = 0
        Dim offsY As Integer = 0
        Dim larghezza As Integer = Me.Width
        If RowsHeaderOn Then offsX = Columns(0).Width + Columns(1).Width
        Dim altezza As Integer = Me.Height
        If ColsHeaderOn Then offsY = Rows(0).Height + Rows(1).Height
        Dim percX As Single = CSng((e.X - offsX) / (larghezza - offsX) * 100)
        Dim percY As Single = CSng((e.Y - offsY) / (altezza - offsY) * 100)
        DotPosPerc = New PointF(percX, percY)
    End Sub

    Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
        MyBase.OnCellPainting(e)
        If Columns.Count = 0 Then Exit Sub
        If Rows.Count = 0 Then Exit Sub
        Dim giaDisegnata As Boolean = False
        ' Touched cells with a positive level are filled with their shaded colour before border
        ' and text are drawn. The index checks come first under AndAlso, so the built-in header
        ' index -1 and header cells never index mTouchedCells.
        If (mTouchedCellsCreated And mCellTouchedEnabled) AndAlso (e.RowIndex >= mRowOffset And e.ColumnIndex >= mColOffset) AndAlso mTouchedCells(e.RowIndex, e.ColumnIndex).Level > 0 Then
            If (e.State And DataGridViewElementStates.Selected) <> 0 Then
                giaDisegnata = True
            End If
            Dim br As New SolidBrush(mTouchedCells(e.RowIndex, e.ColumnIndex).GetShadedColor())
            e.Graphics.FillRectangle(br, e.CellBounds)
            e.Paint(e.CellBounds, DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentForeground)
            e.Handled = True
            br.Dispose()
        End If
        Dim spessore As Integer = 2
        Dim coloreBordo As Color = Color.Navy
        ' Selected cells get a 2-pixel navy frame; when the touched fill already drew the cell,
        ' only the frame is added.
        If (e.State And DataGridViewElementStates.Selected) <> 0 Then
            If Not giaDisegnata Then
                e.Paint(e.CellBounds, DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentForeground)
            End If
            Dim rect As New Rectangle(e.CellBounds.X + 1, e.CellBounds.Y + 1, e.CellBounds.Width - spessore - 1, e.CellBounds.Height - spessore - 1)
            Dim pen As New Pen(coloreBordo, spessore)
            e.Graphics.DrawRectangle(pen, rect)
            e.Handled = True
            pen.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Paints over the cells after the base pass: a diagonal gradient on the corner, the column
    ''' title band over row 0, the row title band over column 0, and finally the guide lines and dot
    ''' so they sit on top.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Columns.Count = 0 Then Exit Sub
        If Rows.Count = 0 Then Exit Sub
        Dim testoColsBrush As New SolidBrush(mColsHeaderForeColor)
        Dim testoRowsBrush As New SolidBrush(mRowsHeaderForeColor)
        If mColsHeaderOn And mRowsHeaderOn Then
            Dim angoloSize As Size = New Size(Rows(0).Cells(0).Size.Width + Rows(0).Cells(1).Size.Width - 1, Rows(0).Cells(0).Size.Height + Rows(1).Cells(0).Size.Height - 1)
            Dim angoloRect As Rectangle = New Rectangle(New Point(1, 1), angoloSize)
            Dim angoloBrush As Brush = New Drawing2D.LinearGradientBrush(angoloRect, mColsHeaderBackColor, mRowsHeaderBackColor, Drawing2D.LinearGradientMode.BackwardDiagonal)
            e.Graphics.FillRectangle(angoloBrush, angoloRect)
            angoloBrush.Dispose()
            ' The interpolated value shows in the corner only outside slow mode, with the dot
            ' enabled and both axis values set.
            If Not mSlowMode AndAlso DotEnabled AndAlso CurrentRowVarValue.Trim() <> "" AndAlso CurrentColVarValue.Trim() <> "" Then
                Dim testo As String = "" + riformattaValoreColVar()
                Dim testoSize As SizeF = e.Graphics.MeasureString(testo, ColsHeaderFont, angoloSize)
                Dim tx As Single = (angoloSize.Width - testoSize.Width) / 2 + 1
                Dim ty As Single = (angoloSize.Height - testoSize.Height) / 2 + 1
                e.Graphics.DrawString(testo, ColsHeaderFont, testoColsBrush, tx, ty)
            End If
        End If

        If mColsHeaderOn Then
            Dim larghezza As Integer = 0
            For c As Integer = 0 To mColOffset - 1
                larghezza = larghezza + Columns(c).Width
            Next
            Dim inizio As Point = New Point(larghezza + 1, 1)
            larghezza = 0
            For c As Integer = mColOffset To ColumnCount - 1
                larghezza = larghezza + Columns(c).Width
            Next
            Dim dimensione As Size = New Size(larghezza - 1, Rows(0).Height - 1)
            Dim rect As Rectangle = New Rectangle(inizio, dimensione)
            Dim br As Brush = New SolidBrush(mColsHeaderBackColor)
            e.Graphics.FillRectangle(br, rect)
            br.Dispose()
            ' An empty title is replaced by "?" and stored back in the property.
            If ColsHeaderTitle = "" Then
                ColsHeaderTitle = "?"
            End If
            Dim titoloSize As SizeF = e.Graphics.MeasureString(ColsHeaderTitle, ColsHeaderFont, dimensione)
            Dim tx As Single = (dimensione.Width - titoloSize.Width) / 2 + inizio.X
            Dim ty As Single = (dimensione.Height - titoloSize.Height) / 2 + inizio.Y
            e.Graphics.DrawString(ColsHeaderTitle, ColsHeaderFont, testoColsBrush, tx, ty)
            ' The column-axis value is drawn right-aligned in the band; without row headers the
            ' interpolated value is also drawn at the band's left.
            If Not mSlowMode And Not mHideHeaderVarValues AndAlso DotEnabled AndAlso CurrentColVarValue.Trim() <> "" Then
                Dim testo As String = "" + CurrentColVarValue
                Dim testoSize As SizeF = e.Graphics.MeasureString(testo, ColsHeaderFont, dimensione)
                Dim vx As Single = dimensione.Width - testoSize.Width + inizio.X
                Dim vy As Single = (dimensione.Height - testoSize.Height) / 2 + inizio.Y
                e.Graphics.DrawString(testo, ColsHeaderFont, testoColsBrush, vx, vy)
                If Not mRowsHeaderOn Then
                    testo = "" + riformattaValoreRowVar()
                    testoSize = e.Graphics.MeasureString(testo, ColsHeaderFont, dimensione)
                    vx = inizio.X
                    vy = (dimensione.Height - testoSize.Height) / 2 + inizio.Y
                    e.Graphics.DrawString(testo, ColsHeaderFont, testoColsBrush, vx, vy)
                End If
            End If
        End If

        If mRowsHeaderOn Then
            Dim altezza As Integer = 0
            For r As Integer = 0 To mRowOffset - 1
                altezza = altezza + Rows(r).Height
            Next
            Dim inizio As Point = New Point(1, altezza + 1)
            altezza = 0
            For r As Integer = mRowOffset To RowCount - 1
                altezza = altezza + Rows(r).Height
            Next
            Dim dimensione As Size = New Size(Columns(0).Width - 1, altezza - 1)
            Dim rect As Rectangle = New Rectangle(inizio, dimensione)
            Dim br As Brush = New SolidBrush(mRowsHeaderBackColor)
            e.Graphics.FillRectangle(br, rect)
            br.Dispose()
            If RowsHeaderTitle = "" Then
                RowsHeaderTitle = "?"
            End If
            ' Vertical text is drawn into a bitmap and rotated 180 degrees, so the title reads
            ' from bottom to top.
            Dim formato As StringFormat = New StringFormat(StringFormatFlags.DirectionVertical)
            Dim titoloSize As SizeF = e.Graphics.MeasureString(RowsHeaderTitle, RowsHeaderFont, dimensione, formato)
            Dim tx As Single = (dimensione.Width - titoloSize.Width) / 2 + inizio.X
            Dim ty As Single = (dimensione.Height - titoloSize.Height) / 2 + inizio.Y
            Dim bmpW As Integer = CInt(titoloSize.Width)
            Dim bmpH As Integer = CInt(titoloSize.Height)
            Dim bmp As Bitmap = New Bitmap(bmpW, bmpH)
            Dim gBmp As Graphics = Graphics.FromImage(bmp)
            gBmp.Clear(mRowsHeaderBackColor)
            gBmp.DrawString(RowsHeaderTitle, RowsHeaderFont, testoRowsBrush, 0, 0, formato)
            gBmp.Dispose()
            bmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
            e.Graphics.DrawImage(bmp, tx, ty)
            bmp.Dispose()
            If Not mSlowMode And Not mHideHeaderVarValues AndAlso DotEnabled AndAlso CurrentRowVarValue.Trim() <> "" Then
                Dim testo As String = "" + CurrentRowVarValue
                Dim testoSize As SizeF = e.Graphics.MeasureString(testo, RowsHeaderFont, dimensione, formato)
                Dim vx As Single = (dimensione.Width - testoSize.Width) / 2 + inizio.X
                Dim vy As Single = dimensione.Height - testoSize.Height + inizio.Y
                bmpW = CInt(testoSize.Width)
                bmpH = CInt(testoSize.Height)
                Dim bmpVal As Bitmap = New Bitmap(bmpW, bmpH)
                Dim gVal As Graphics = Graphics.FromImage(bmpVal)
                gVal.Clear(mRowsHeaderBackColor)
                gVal.DrawString(testo, RowsHeaderFont, testoRowsBrush, 0, 0, formato)
                gVal.Dispose()
                bmpVal.RotateFlip(RotateFlipType.Rotate180FlipNone)
                e.Graphics.DrawImage(bmpVal, vx, vy)
                bmpVal.Dispose()
            End If
        End If

        testoColsBrush.Dispose()
        testoRowsBrush.Dispose()

        If mDotEnabled Then
            disegnaLineeGuida(e.Graphics)
            disegnaPallino(e.Graphics)
        End If
    End Sub

    ''' <summary>
    ''' Resizing re-runs Refresh so column widths and row heights refill the new client area.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        Refresh()
    End Sub
#End Region

#Region "Soglie sfumato"
    ''' <summary>
    ''' Copies values into a fresh array with values.Length + 1 slots (ReDim takes the upper bound)
    ''' and recolours at once.
    ''' </summary>
    Public Sub SetThMinsVectForColorSfumato(values() As String)
        ReDim mThMinsVect(values.Length)
        Array.Copy(values, mThMinsVect, values.Length)
        aggiornaSfumaturaCelle()
    End Sub

    ''' <summary>
    ''' Stores the single threshold and recolours at once; only SingleTh mode reads it.
    ''' </summary>
    Public Sub SetThMinSingleForColorSfumato(values As String)
        mThMinSingle = values
        aggiornaSfumaturaCelle()
    End Sub
#End Region

    ''' <summary>
    ''' Flattens the matrix cells row by row, the inverse of BuildMatrix(inline_content).
    ''' </summary>
    Public Function CellsInLine() As String()
        Dim result(mNumRows * mNumCols - 1) As String
        Dim t As Integer = 0
        For r As Integer = mRowOffset To mNumRows - 1 + mRowOffset
            For c As Integer = mColOffset To mNumCols - 1 + mColOffset
                result(t) = CStr(Rows(r).Cells(c).Value)
                t += 1
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' Replays the newest snapshot with no_undo True, so the restore does not push a snapshot of
    ''' its own, then removes it.
    ''' </summary>
    Public Sub UndoValues()
        If NumeroModifiche > 0 Then
            ChangeSelectedValues("", GridCellChangeMode.Undo, True, mUndoList(NumeroModifiche - 1), "")
            mUndoList.RemoveAt(NumeroModifiche - 1)
        End If
    End Sub

    ''' <summary>
    ''' Slow mode hides the value texts in OnPaint and stops tracking touched cells.
    ''' </summary>
    Public Sub ActivateSlowMode()
        mSlowMode = True
        CellTouchedEnabled = False
        aggiorna_millimitro()
    End Sub


#Region "Slow mode Interpolation"
    ''' <summary>
    ''' Stores the raw value for display and converts it to the X percentage against the current
    ''' column-axis values; the dot moves only when CalcDot_ShowPos or UpdateDotPos applies it.
    ''' </summary>
    Public Sub CalcDotX_Perc(col_value As String)
        mCurrentColVarValue = col_value
        Dim p_value As Double = String2Double(col_value)
        Dim vect(mNumCols - 1) As Double

        'Creazione del vettore se non è limitato
        For c As Integer = 0 To mNumCols - 1
            vect(c) = String2Double(mColsHeaderValues(c))
        Next

        mDotPosPercCalc.X = FindProportion(p_value, vect)
        mDotCalcFlags = mDotCalcFlags Or 1
    End Sub

    ''' <summary>
    ''' Row-axis counterpart of CalcDotX_Perc, filling the Y percentage and flag value 2.
    ''' </summary>
    Public Sub CalcDotY_Perc(row_value As String)
        mCurrentRowVarValue = row_value
        Dim p_value As Double = String2Double(row_value)
        Dim vect(mNumRows - 1) As Double

        'Creazione del vettore se non è limitato
        For c As Integer = 0 To mNumRows - 1
            vect(c) = String2Double(mRowsHeaderValues(c))
        Next

        mDotPosPercCalc.Y = FindProportion(p_value, vect)
        mDotCalcFlags = mDotCalcFlags Or 2
    End Sub

    ''' <summary>
    ''' With both headers the position is applied only after both axes were computed (1 or 2 = 3),
    ''' so a lone X or Y update waits for its partner; without both headers any computed axis is
    ''' applied.
    ''' </summary>
    Public Sub CalcDot_ShowPos()
        If mRowsHeaderOn And mColsHeaderOn Then
            Select Case mDotCalcFlags
                Case 3
                    DotPosPerc = mDotPosPercCalc
                    mDotCalcFlags = 0
            End Select
        Else
            DotPosPerc = mDotPosPercCalc
            mDotCalcFlags = 0
        End If
    End Sub

    ''' <summary>
    ''' Computes the axis whose variable name matches and tries to show the dot; if RowVarName
    ''' equals ColVarName the row branch wins, and unknown names are ignored.
    ''' </summary>
    Public Sub RefreshDotPos(var_name As String, value As String)
        Select Case var_name
            Case RowVarName       'Nome variabile selezionata -> verticale
                CalcDotY_Perc(value)
                CalcDot_ShowPos()
                mDotRowValue = value
            Case ColVarName      'Nome variabile selezionata -> orizzontale
                CalcDotX_Perc(value)
                CalcDot_ShowPos()
                mDotColValue = value
        End Select
    End Sub


    ''' <summary>
    ''' Like RefreshDotPos but only computes; UpdateDotPos moves the dot afterwards.
    ''' </summary>
    Public Sub SetDotPos(var_name As String, value As String)
        Select Case var_name
            Case RowVarName       'Nome variabile selezionata -> verticale
                CalcDotY_Perc(value)
                mDotRowValue = value
            Case ColVarName      'Nome variabile selezionata -> orizzontale
                CalcDotX_Perc(value)
                mDotColValue = value
        End Select
    End Sub

    ''' <summary>
    ''' Applies the computed position whatever the flags say and leaves them set.
    ''' </summary>
    Public Sub UpdateDotPos()
        DotPosPerc = mDotPosPercCalc
    End Sub

    Public Function GetDotPosValue(var_name As String) As String
        Select Case var_name
            Case RowVarName       'Nome variabile selezionata -> verticale
                Return mDotRowValue
            Case ColVarName      'Nome variabile selezionata -> orizzontale
                Return mDotColValue
            Case Else
                Return "?"
        End Select
    End Function
#End Region


#Region "Set grid start-up values"
    ''' <summary>
    ''' Clears every selection, then selects the first matrix cell at (mRowOffset, mColOffset).
    ''' </summary>
    Public Sub SelectFirstMatrixCell()
        For r As Integer = 0 To Rows.Count - 1
            For c As Integer = 0 To Columns.Count - 1
                Rows.Item(r).Cells(c).Selected = False
            Next
        Next
        Rows.Item(mRowOffset).Cells(mColOffset).Selected = True
    End Sub

    ''' <summary>
    ''' inline_content is row-major and needs at least GridNumRows * GridNumCols entries; with 2 x
    ''' 3, index 4 goes to row 1, column 1. The array is declared with upper bounds GridNumRows and
    ''' GridNumCols, so its last row and column stay empty and are never read.
    ''' </summary>
    Public Sub BuildMatrix(inline_content() As String, bypass_limits As Boolean)
        Dim contents(GridNumRows, GridNumCols) As String
        Dim t As Integer = 0
        For r As Integer = 0 To GridNumRows - 1
            For c As Integer = 0 To GridNumCols - 1
                contents(r, c) = inline_content(t)
                t += 1
            Next
        Next
        BuildMatrix(contents, bypass_limits)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole grid: offsets from the header flags, columns M0.., two header rows when
    ''' column headers are on (row 0 blank under the title band, row 1 the axis values), then one
    ''' row per matrix row. Every value passes through riformattaValoreInCella and header arrays
    ''' receive the formatted text. Header flags and counts must be set before calling.
    ''' </summary>
    Public Sub BuildMatrix(m(,) As String, bypass_limits As Boolean)
        mBuildingMatrix = True
        mColOffset = 0
        mRowOffset = 0
        If mRowsHeaderOn Then mColOffset = 2
        If mColsHeaderOn Then mRowOffset = 2
        Columns.Clear()
        Dim newrow As DataGridViewRow
        For col As Integer = 0 To mNumCols - 1 + mColOffset
            Dim tb0 As New DataGridViewTextBoxColumn
            tb0.Name = "M" + CStr(col)
            tb0.HeaderText = tb0.Name
            tb0.SortMode = DataGridViewColumnSortMode.NotSortable
            tb0.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Columns.Add(tb0)
        Next

        Rows.Clear()

        'Generazione delle intestazioni
        If mColsHeaderOn Then
            'Colonne orizz
            newrow = New DataGridViewRow
            newrow.CreateCells(Me)
            For t As Integer = 0 To GridNumCols - 1 + mColOffset
                newrow.Cells(t).Value = ""
            Next
            Rows.Add(newrow)

            'Intestazione vuota
            newrow = New DataGridViewRow
            newrow.CreateCells(Me)
            newrow.Cells(0).Value = ""
            newrow.Cells(1).Value = ""
            'Insert dei valori di intestazione
            For c As Integer = mColOffset To GridNumCols - 1 + mColOffset
                Dim v As String = mColsHeaderValues(c - mColOffset)
                v = riformattaValoreInCella(CellType.HeaderColCell, v, c - mColOffset, bypass_limits)
                newrow.Cells(c).Value = v
                mColsHeaderValues(c - mColOffset) = v
            Next
            Rows.Add(newrow)

        End If

        ' With row headers, column 0 stays blank under the title band and column 1 gets the
        ' formatted row-axis value.
        For i As Integer = 0 To GridNumRows - 1
            newrow = New DataGridViewRow

            newrow.CreateCells(Me)
            If mRowsHeaderOn Then
                'Insert dei valori di intestazione
                Dim v As String = mRowsHeaderValues(i)
                v = riformattaValoreInCella(CellType.HeaderRowCell, v, i, bypass_limits)

                newrow.Cells(0).Value = ""
                newrow.Cells(1).Value = v
                mRowsHeaderValues(i) = v
            End If

            Rows.Add(newrow)
        Next


        ' Row-major matrix offset passed as the Limits index for each cell.
        Dim t1 As Integer = 0
        'Generazione delle righe standard
        For r As Integer = mRowOffset To GridNumRows - 1 + mRowOffset
            For c As Integer = mColOffset To GridNumCols - 1 + mColOffset
                Dim v As String = m(r - mRowOffset, c - mColOffset)
                v = riformattaValoreInCella(CellType.StandardCell, v, t1, bypass_limits)
                Me.Rows(r).Cells(c).Value = v
                t1 += 1
            Next
        Next

        ' The touched array is sized from the finished rows and columns, and Refresh lays out and
        ' colours the new cells.
        mBuildingMatrix = False
        creaVettoreCoordinate()
        refreshCellTouched()

        Refresh()

        If mRowsHeaderOn And mColsHeaderOn And mDotEnabled Then
            mTouchedModified = True
        End If

        RaiseEvent MatrixContentChanged(Me)
    End Sub

    ''' <summary>
    ''' Re-formats the header arrays into row 1 and column 1, writing only cells whose text differs,
    ''' and raises each header event only when something changed and raise_events is True. Errors
    ''' from Refresh are swallowed.
    ''' </summary>
    Public Sub ReBuildHeaders(bypass_limits As Boolean, Optional raise_events As Boolean = True)
        Dim isColModified As Boolean = False
        Dim isRowModified As Boolean = False
        If mColsHeaderOn Then
            'Colonne orizz
            For c As Integer = mColOffset To GridNumCols - 1 + mColOffset
                'Insert dei valori di intestazione
                Dim v As String = mColsHeaderValues(c - mColOffset)
                v = riformattaValoreInCella(CellType.HeaderColCell, v, c - mColOffset, bypass_limits)
                If Not Rows.Item(1).Cells(c).Value = v Then 'EVENTO DI VARIAZIONE
                    isColModified = True
                    Rows.Item(1).Cells(c).Value = v 'EVENTO DI VARIAZIONE
                End If
            Next
        End If

        'Generazione delle intestazioni
        If mRowsHeaderOn Then
            For c As Integer = mRowOffset To GridNumRows - 1 + mRowOffset
                'Insert dei valori di intestazione
                Dim v As String = mRowsHeaderValues(c - mRowOffset)
                v = riformattaValoreInCella(CellType.HeaderRowCell, v, c - mRowOffset, bypass_limits)
                If Not Rows.Item(c).Cells(1).Value = v Then 'EVENTO DI VARIAZIONE
                    isRowModified = True
                    Rows.Item(c).Cells(1).Value = v 'EVENTO DI VARIAZIONE
                End If
            Next
        End If
        Try
            Refresh()
        Catch ex As Exception

        End Try
        If mColsHeaderOn And isColModified Then
            If raise_events Then RaiseEvent HeaderColContentChanged(Me)
        End If
        If mRowsHeaderOn And isRowModified Then
            If raise_events Then RaiseEvent HeaderRowContentChanged(Me)
        End If
    End Sub

    ''' <summary>
    ''' Maps grid coordinates to a cell type: with both headers, row 0 and column 0 are title bands,
    ''' (1,1) is the corner, row 1 holds column-axis values and column 1 row-axis values; e.g. (1,
    ''' 3) is HeaderColCell and (4, 1) HeaderRowCell.
    ''' </summary>
    Public Function GetCellType(row As Integer, col As Integer) As CellType
        If mRowsHeaderOn And mColsHeaderOn Then
            If row = 0 Or col = 0 Then Return CellType.None
            If row = 1 And col = 1 Then Return CellType.None
            If row = 1 Then Return CellType.HeaderColCell
            If col = 1 Then Return CellType.HeaderRowCell
            Return CellType.StandardCell
        ElseIf Not mRowsHeaderOn And mColsHeaderOn Then
            'Solo intestazione di colonna
            If row = 0 Then Return CellType.None
            If row = 1 Then Return CellType.HeaderColCell
            Return CellType.StandardCell
        ElseIf mRowsHeaderOn And Not mColsHeaderOn Then
            If col = 0 Then Return CellType.None
            If col = 1 Then Return CellType.HeaderRowCell
            Return CellType.StandardCell
        Else
            Return CellType.StandardCell
        End If
    End Function

    ''' <summary>
    ''' Replaces a whole axis: values needs at least GridNumRows entries for the row type or
    ''' GridNumCols for the column type. Each value is clamped and formatted before ReBuildHeaders
    ''' writes it; returns False and changes nothing when the type is neither header type.
    ''' </summary>
    Public Function ChangeHeaderValues(values() As String, Optional forced_type As CellType = CellType.None, Optional raise_events As Boolean = True) As Boolean
        Dim t_type As CellType = forced_type
        If t_type = CellType.None Then t_type = SelectedCellType

        Select Case t_type
            Case CellType.HeaderRowCell
                For r As Integer = 0 To GridNumRows - 1
                    'Insert dei valori di intestazione
                    mRowsHeaderValues(r) = riformattaValoreInCella(CellType.HeaderRowCell, values(r), r, False)
                Next
            Case CellType.HeaderColCell
                For c As Integer = 0 To GridNumCols - 1
                    'Insert dei valori di intestazione
                    mColsHeaderValues(c) = riformattaValoreInCella(CellType.HeaderColCell, values(c), c, False)
                Next
            Case Else
                'Cella standard
                Return False
        End Select

        ReBuildHeaders(False, raise_events)
        Return True
    End Function

    ''' <summary>
    ''' Overwrites every matrix cell from a row-major array after an optional undo snapshot; entries
    ''' missing from the array become "!" before formatting. Raises CellContentChanged per cell when
    ''' raise_events, then recolours the gradient.
    ''' </summary>
    Public Function ChangeMatrixValues(inline_content() As String, Optional no_undo As Boolean = False, Optional raise_events As Boolean = True) As Boolean
        If no_undo = False Then salvaModificheAlCambioLingua()
        Dim t As Integer = 0
        'Generazione delle righe standard
        For r As Integer = mRowOffset To GridNumRows - 1 + mRowOffset
            For c As Integer = mColOffset To GridNumCols - 1 + mColOffset
                Dim v As String
                Try
                    v = inline_content(t)
                Catch ex As Exception
                    v = "!"
                End Try
                'Verifica
                Dim tx As CellType = GetCellType(r, c)
                If tx <> CellType.StandardCell Then Throw New Exception("Impossibile modificare una cella non standard")
                v = riformattaValoreInCella(CellType.StandardCell, v, t, False)
                Me.Rows(r).Cells(c).Value = v
                If raise_events Then RaiseEvent CellContentChanged(Me, v, t)
                t += 1
            Next
        Next

        'Agg limiti
        aggiornaSfumaturaCelle()
        Return True
    End Function

    ''' <summary>
    ''' Takes a snapshot, copies the default axis arrays (when set) into the current ones, rebuilds
    ''' headers and matrix from DefaultMatrixValues and selects the first cell. DefaultMatrixValues
    ''' must be set and hold GridNumRows * GridNumCols entries, and the current axis arrays must be
    ''' at least as long as the defaults.
    ''' </summary>
    Public Sub RestoreDeafultValuesOnTheWholeTable()
        salvaModificheAlCambioLingua()
        'Ripristino delle stringhe di intestazione
        If DefaultColHeaderValues Is Nothing = False Then
            DefaultColHeaderValues.CopyTo(ColsHeaderValues, 0)
        End If
        If DefaultRowHeaderValues Is Nothing = False Then
            DefaultRowHeaderValues.CopyTo(RowsHeaderValues, 0)
        End If

        ReBuildHeaders(False)

        'Ripristino dei valori standard matrice
        Dim m(GridNumRows, GridNumCols) As String
        Dim t As Integer = 0
        For r As Integer = 0 To GridNumRows - 1
            For c As Integer = 0 To GridNumCols - 1
                m(r, c) = DefaultMatrixValues(t)
                t += 1
            Next
        Next
        'Genera la matrice
        BuildMatrix(m, False)
        'Selezione del primo elemento della tabella
        SelectFirstMatrixCell()

        'Agg limiti
        aggiornaSfumaturaCelle()
        RaiseEvent MatrixContentChanged(Me)
    End Sub

    ''' <summary>
    ''' Central edit routine. SetTo, Add and AddPerc apply the number in v to the selected cells
    ''' (AddPerc with 10 turns 200 into 220); the paste, map and undo modes write a PasteValues grid
    ''' anchored at the first processed cell. The mode also decides the events: CellContentChanged
    ''' per edited cell for scattered single selections, RowContentChanged per row for row runs, and
    ''' matrix, header or AllGridChanged events otherwise.
    ''' </summary>
    Public Sub ChangeSelectedValues(v As String, mode As GridCellChangeMode, Optional no_undo As Boolean = False, Optional undo_txt As String = "", Optional canape_map_string As String = "")
        If no_undo = False Then salvaModificheAlCambioLingua()
        Dim cell_value As Double
        Dim offset_change_value As Double = String2Double(v)
        Dim counter_lastSelectedCellRow As Integer = 0
        Dim counter_lastSelectedCellCol As Integer = 0

        Dim clipboard_values As PasteValues = New PasteValues
        Dim PasteAllMode As Boolean = False
        Dim SingleCellMode As Boolean = False
        Dim RowMode As Boolean = False

        Select Case mode
            Case GridCellChangeMode.Paste
                clipboard_values = getPasteValues()
            Case GridCellChangeMode.PasteAll
                clipboard_values = getPasteValues()
                PasteAllMode = True
            Case GridCellChangeMode.FromCanapeMap
                clipboard_values = getCanapeMapPasteValues(canape_map_string)
                PasteAllMode = True
            Case GridCellChangeMode.Undo
                clipboard_values = getPasteValuesFromUndo(undo_txt)
                PasteAllMode = True
            Case Else
                If Not isSelezionataTutta() Then
                    If isSelezionataPiuDiUnaCellaInRiga() Then
                        RowMode = True
                    Else
                        SingleCellMode = True
                    End If
                End If
        End Select

        Dim firstSelectedCell As Boolean = True

        Dim tipoCella As CellType = CellType.None

        Dim offsetStartRow As Integer = 0 'Count the rows entirely fulled by clipboard values
        Dim offsetStartCol As Integer = 0 'Count the cols entirely fulled by clipboard values
        ' Bulk modes start one row and column in, at the axis values, matching the snapshot layout
        ' of getCurrentGridStatusXML; every cell from there on is processed whether selected or
        ' not.
        If PasteAllMode Then
            If RowsHeaderOn Then offsetStartCol = 1
            If ColsHeaderOn Then offsetStartRow = 1
        End If
        'This two variables count the first and the last index of the selected cells if 
        'there is a switch from selected to notselected (or notselected then selected)
        Dim firstSelectionIndex As Integer = -1
        Dim lastSelectionIndex As Integer = -1


        For r As Integer = 0 + offsetStartRow To GridNumRows - 1 + mRowOffset
            For c As Integer = 0 + offsetStartCol To GridNumCols - 1 + mColOffset
                If Me.Rows(r).Cells(c).Selected = True Or PasteAllMode Then

                    ' The first processed cell becomes the paste anchor; in row mode it is reset
                    ' for each row, so each row's run gets its own anchor.
                    If firstSelectedCell Then
                        'Every time you find a new selection flag the variable as false and record the index
                        firstSelectedCell = False
                        counter_lastSelectedCellRow = r
                        counter_lastSelectedCellCol = c
                        firstSelectionIndex = c
                        lastSelectionIndex = c
                    Else
                        lastSelectionIndex = c
                    End If


                    'Assign then cell value
                    cell_value = String2Double(Me.Rows(r).Cells(c).Value)
                    Dim newValue As Double = 0

                    Select Case mode
                        Case GridCellChangeMode.Add
                            newValue = cell_value + offset_change_value
                        Case GridCellChangeMode.AddPerc
                            newValue = (cell_value * offset_change_value / 100) + cell_value
                        Case GridCellChangeMode.SetTo
                            newValue = offset_change_value
                        Case GridCellChangeMode.Paste, GridCellChangeMode.PasteAll, GridCellChangeMode.FromCanapeMap, GridCellChangeMode.Undo
                            'Assegnazione del vettore da clipboard
                            Dim cond1 As Boolean = (clipboard_values.NumRows > r - counter_lastSelectedCellRow)
                            Dim cond2 As Boolean = (clipboard_values.NumCols > c - counter_lastSelectedCellCol)
                            If cond1 And cond2 Then
                                newValue = String2Double(clipboard_values.Values((r - counter_lastSelectedCellRow) * clipboard_values.NumCols + c - counter_lastSelectedCellCol))
                            Else
                                newValue = cell_value
                            End If
                    End Select

                    'Controllo delle cell types per verificare il limite
                    tipoCella = GetCellType(r, c)
                    Select Case tipoCella
                        Case CellType.StandardCell
                            ' Row-major matrix offset: grid (3, 4) with offsets 2 and 5 columns
                            ' gives (4 - 2) + 5 * (3 - 2) = 7.
                            Dim cellOffset As Integer = (c - mColOffset) + GridNumCols * (r - mRowOffset)
                            Dim val As String = riformattaValoreInCella(tipoCella, CStr(newValue), cellOffset, False)
                            Me.Rows(r).Cells(c).Value = val
                            If Not RowMode And SingleCellMode Then RaiseEvent CellContentChanged(Me, val, cellOffset)
                        Case CellType.HeaderColCell
                            'L'offset delle colonne parte da 0
                            Dim cellOffset As Integer = (c - mColOffset)
                            Dim val As String = riformattaValoreInCella(tipoCella, CStr(newValue), cellOffset, False)
                            Me.Rows(r).Cells(c).Value = val
                        Case CellType.HeaderRowCell
                            'L'offset delle righe parte da 0
                            Dim cellOffset As Integer = r - mRowOffset
                            Dim val As String = riformattaValoreInCella(tipoCella, CStr(newValue), cellOffset, False)
                            Me.Rows(r).Cells(c).Value = val
                    End Select
                End If
            Next


            ' In row mode each row with selected cells reports the run from its first to last
            ' processed column, read back from the grid after formatting.
            If RowMode And firstSelectionIndex > -1 Then
                'Modifica riga con Raise della RowContentChanged event
                Dim valueChanged(lastSelectionIndex - firstSelectionIndex) As String
                Dim t As Integer = 0
                For c1 As Integer = firstSelectionIndex To lastSelectionIndex
                    valueChanged(t) = Me.Rows(r).Cells(c1).Value
                    t += 1
                Next
                Dim offset As Integer = (firstSelectionIndex - mColOffset) + GridNumCols * (r - mRowOffset)
                RaiseEvent RowContentChanged(Me, valueChanged, offset)

                'se c'è di nuovo una serie di valori da selezionare allora reinizializza gli indici
                firstSelectionIndex = -1
                lastSelectionIndex = -1
                firstSelectedCell = True
            End If
        Next

        ' Bulk modes recolour, re-read the header arrays and signal the whole grid; otherwise the
        ' follow-up depends on the type of the last processed cell.
        If mode = GridCellChangeMode.PasteAll Or mode = GridCellChangeMode.FromCanapeMap Or mode = GridCellChangeMode.Undo Then
            aggiornaSfumaturaCelle()
            aggiornaVettoriIntestazioni()
            RaiseEvent AllGridChanged(Me)
        Else
            Select Case tipoCella
                Case CellType.StandardCell
                    aggiornaSfumaturaCelle()
                    If Not SingleCellMode And Not RowMode Then RaiseEvent MatrixContentChanged(Me)
                Case CellType.HeaderRowCell
                    aggiornaVettoriIntestazioni()
                    RaiseEvent HeaderRowContentChanged(Me)
                Case CellType.HeaderColCell
                    aggiornaVettoriIntestazioni()
                    RaiseEvent HeaderColContentChanged(Me)
            End Select
        End If
    End Sub

#End Region


#End Region

End Class
