Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Public Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("max_Comm.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        '''  ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property help_interpola_pag1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help_interpola_pag1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property help_interpola_pag2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help_interpola_pag2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property help_interpola_pag3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help_interpola_pag3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property help_interpola_pag4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help_interpola_pag4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a [Struct BootFlags Len 4
        '''b% 0 Inizializza_Dati
        '''b% 1 Inizializza_Memoria
        '''b% 2 Inizializza_Variabili
        '''b% 3 reserved
        '''b% 4 reserved
        '''b% 5 reserved
        '''b% 6 reserved
        '''b% 7 reserved
        '''b% 8 reserved
        '''b% 9 reserved
        '''b% 10 reserved
        '''b% 11 reserved
        '''b% 12 reserved
        '''b% 13 reserved
        '''b% 14 reserved
        '''b% 15 reserved
        '''b% 16 reserved
        '''b% 17 reserved
        '''b% 18 reserved
        '''b% 19 reserved
        '''b% 20 reserved
        '''b% 21 reserved
        '''b% 22 reserved
        '''b% 23 reserved
        '''b% 24 reserved
        '''b% 25 reserved
        '''b% 26 reserved
        '''b% 27 reserved
        '''b% 28 reserved
        '''b% 29 reserved
        '''b% 30 reserved
        '''b% 31 Lunghezza_Campi_Cessione [...]].
        '''</summary>
        Public ReadOnly Property STRUCT_BootFlags() As String
            Get
                Return ResourceManager.GetString("STRUCT_BootFlags", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Name of the EVSABEX exchanger's settings file.
        '''</summary>
        Public ReadOnly Property Str() As String
            Get
                Return "EVSABEX.xml"
            End Get
        End Property

        ' Hidden strings of the original build: each gives its name in brackets.
        Public ReadOnly Property Str_7() As String
            Get
                Return "[Str_7]"
            End Get
        End Property
        Public ReadOnly Property Str_8() As String
            Get
                Return "[Str_8]"
            End Get
        End Property
        Public ReadOnly Property Str_15() As String
            Get
                Return "[Str_15]"
            End Get
        End Property
        Public ReadOnly Property Str_26() As String
            Get
                Return "[Str_26]"
            End Get
        End Property
        Public ReadOnly Property Str_27() As String
            Get
                Return "[Str_27]"
            End Get
        End Property
        Public ReadOnly Property Str_28() As String
            Get
                Return "[Str_28]"
            End Get
        End Property
        Public ReadOnly Property Str_29() As String
            Get
                Return "[Str_29]"
            End Get
        End Property
        Public ReadOnly Property Str_34() As String
            Get
                Return "[Str_34]"
            End Get
        End Property
        Public ReadOnly Property Str_36() As String
            Get
                Return "[Str_36]"
            End Get
        End Property
        Public ReadOnly Property Str_37() As String
            Get
                Return "[Str_37]"
            End Get
        End Property
        Public ReadOnly Property Str_38() As String
            Get
                Return "[Str_38]"
            End Get
        End Property
        Public ReadOnly Property Str_39() As String
            Get
                Return "[Str_39]"
            End Get
        End Property
        Public ReadOnly Property Str_44() As String
            Get
                Return "[Str_44]"
            End Get
        End Property
        Public ReadOnly Property Str_66() As String
            Get
                Return "[Str_66]"
            End Get
        End Property
        Public ReadOnly Property Str_67() As String
            Get
                Return "[Str_67]"
            End Get
        End Property
        Public ReadOnly Property Str_76() As String
            Get
                Return "[Str_76]"
            End Get
        End Property
        Public ReadOnly Property Str_80() As String
            Get
                Return "[Str_80]"
            End Get
        End Property
        Public ReadOnly Property Str_81() As String
            Get
                Return "[Str_81]"
            End Get
        End Property
        Public ReadOnly Property Str_83() As String
            Get
                Return "[Str_83]"
            End Get
        End Property
        Public ReadOnly Property Str_84() As String
            Get
                Return "[Str_84]"
            End Get
        End Property
        Public ReadOnly Property Info_20532_Aborted_by_user() As String
            Get
                Return "[Info_20532_Aborted_by_user]"
            End Get
        End Property
    End Module
End Namespace
