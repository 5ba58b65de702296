' Defines what a diagnostic window must provide so other code can drive it without knowing its
' concrete form. It takes diagnostic data as a group object or raw bytes, fills the ECU info
' panels, and loads and saves diagnosis lists. It also updates actions from a buffer and controls
' its visibility and injector test state.
Imports System.Windows.Forms

Public Interface IDiagForm
    ReadOnly Property IsEnumDiag As Boolean

    Sub RefreshDataGridView(ByVal d As max_Comm.cDiagnosiGruppo)
    Sub RefreshDataGridView(ByVal p_bytes() As Byte)
    Sub RefreshFreezeFrameView(ByVal p_bytes() As Byte)
    Sub UpdateEcuInfoLifeTime(ByVal items As List(Of String))
    Sub UpdateEcuInfoLogBook(ByVal nome_id As String, ByVal codice_errore As Integer, ByVal items As List(Of String))
    Sub UpdateEcuInfoLogBooksVersion(ByVal items As List(Of String))
    Sub ClearEcuInfo()
    Function LoadDiagnosi(ByRef diags As List(Of max_Comm.tag_Diag)) As Boolean
    Function SaveDiagnosi(ByRef diags As List(Of max_Comm.tag_Diag), ByRef m_list As List(Of max_Comm.max_Message)) As Boolean
    Sub WriteAllDiags()
    Sub ResetDeafultAzioni()
    Sub AggiornaAzioni(ByRef buffer As CommonLib.MyBuffer)
    Sub ShowExt()
    Sub HideExt()
    Sub CloseExt()
    Function IsVisible() As Boolean
    Function InjectorsTestOn() As Boolean
    Function GetTestInjByte() As Byte
End Interface
