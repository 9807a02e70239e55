' C:\fatt_elett\ dei programmi e' /fatt_elett/ (stubs/cdrive.c): i test vi creano i propri file, li tolgono
' alla fine e rimettono info_applicazione.txt com'era.
Public Class CartellaFattElett
    Implements IDisposable

    Public Const Cartella As String = "/fatt_elett/"
    Public Const DirLog As String = Cartella & "dirLog/"
    Private Const Info As String = Cartella & "info_applicazione.txt"
    ''' <summary>
    ''' Entries that exist before the test are recorded here, so Dispose deletes only what the test
    ''' created.
    ''' </summary>
    Private ReadOnly presenti As HashSet(Of String)
    Private ReadOnly infoPrima As Byte()

    Sub New(ParamArray righeInfo As String())
        Directory.CreateDirectory(Cartella)
        presenti = New HashSet(Of String)(Directory.GetFileSystemEntries(Cartella, "*", SearchOption.AllDirectories))
        Directory.CreateDirectory(DirLog)
        If File.Exists(Info) Then infoPrima = File.ReadAllBytes(Info)
        File.WriteAllLines(Info, righeInfo)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The longest paths come first, so nested entries are handled before their parents. The
        ' Exists checks skip entries that a recursive Delete has already removed.
        For Each voce As String In Directory.GetFileSystemEntries(Cartella, "*", SearchOption.AllDirectories).OrderByDescending(Function(v) v.Length)
            If presenti.Contains(voce) Then Continue For
            If Directory.Exists(voce) Then Directory.Delete(voce, True) Else If File.Exists(voce) Then File.Delete(voce)
        Next
        ' If the info file did not exist before, it is missing from presenti, and the loop above
        ' has already deleted it.
        If infoPrima IsNot Nothing Then File.WriteAllBytes(Info, infoPrima)
    End Sub

End Class
