Imports System.Globalization
Imports System.IO

''' <summary>
''' The load combinations shipped with the program (LoadComb.txt beside it) and the chosen ULS and
''' SLS combinations, numbered from 1.
''' </summary>
Public Class clsLoadCombFile

    Public Shared List As New List(Of clsLoadComb)
    Public Shared ULS_base_1 As Integer = 4
    Public Shared SLS_base_1 As Integer = 3

    ''' <summary>
    ''' Reads the file's rows "permanent factor;variable factor;description"; lines starting with #
    ''' are comments.
    ''' </summary>
    Shared Sub New()
        ' CodeBase, not Location: a shadow-copied assembly leaves its data files behind.
        Dim szMapp As String = Path.GetDirectoryName(New Uri(GetType(clsLoadCombFile).Assembly.CodeBase).LocalPath)
        Dim szFil As String = Path.Combine(szMapp, "LoadComb.txt")
        For Each szRad As String In File.ReadAllLines(szFil, System.Text.Encoding.UTF8)
            If szRad.Trim = "" OrElse szRad.StartsWith("#") Then Continue For
            Dim szDel() As String = szRad.Split(";"c)
            List.Add(New clsLoadComb With {
                .Permanent = Single.Parse(szDel(0), CultureInfo.InvariantCulture),
                .Variabel = Single.Parse(szDel(1), CultureInfo.InvariantCulture),
                .desc = szDel(2).Trim})
        Next
    End Sub

    Public Shared ReadOnly Property Desc As List(Of String)
        Get
            Return List.Select(Function(c) c.desc).ToList
        End Get
    End Property

    Public Shared ReadOnly Property ULS_Text As String
        Get
            Return List(ULS_base_1 - 1).desc
        End Get
    End Property

    Public Shared ReadOnly Property SLS_Text As String
        Get
            Return List(SLS_base_1 - 1).desc
        End Get
    End Property

End Class
