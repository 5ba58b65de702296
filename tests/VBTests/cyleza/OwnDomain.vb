Imports System.IO

''' <summary>
''' Runs a check in an application domain of its own, so that cyleza.Common (first touched by the check) builds its
''' paths under a temporary home instead of My Documents.
''' </summary>
Friend Module OwnDomain

    ''' <summary>
    ''' data goes to the domain (AppDomain.GetData); inspect sees the home before it is deleted. Returns the failure,
    ''' if any.
    ''' </summary>
    Friend Function InTemporaryHome(check As CrossAppDomainDelegate, Optional data As Dictionary(Of String, Object) = Nothing, Optional inspect As Action(Of String) = Nothing) As String
        Dim home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim d As AppDomain = AppDomain.CreateDomain("own", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            d.SetData("home", home)
            d.SetData("check", check)
            If data IsNot Nothing Then
                For Each kv In data
                    d.SetData(kv.Key, kv.Value)
                Next
            End If
            d.DoCallBack(AddressOf Run)
            If d.GetData("error") Is Nothing AndAlso inspect IsNot Nothing Then inspect(home)
            Return CStr(d.GetData("error"))
        Finally
            AppDomain.Unload(d)
            If Directory.Exists(home) Then Directory.Delete(home, True)
        End Try
    End Function

    Private Sub Run()
        Dim d As AppDomain = AppDomain.CurrentDomain
        max_Comm.Common.DOC_TOOL = max_Comm.Common.DOC_TOOL.Replace(My.Computer.FileSystem.SpecialDirectories.MyDocuments, CStr(d.GetData("home")))
        Try
            CType(d.GetData("check"), CrossAppDomainDelegate)()
        Catch ex As Exception
            d.SetData("error", ex.ToString())
        End Try
    End Sub

End Module

''' <summary>
''' Tests that make application domains of their own run alone: under Mono, two domains that start Windows Forms at
''' once can crash the process.
''' </summary>
<CollectionDefinition("own application domains", DisableParallelization:=True)>
Public Class OwnApplicationDomains
End Class
