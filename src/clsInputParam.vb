Imports System.Globalization
Imports System.IO

''' <summary>
''' The input store and project file. Every value is keyed by its enumInPar name, row and column;
''' the file holds one value a line: name, row, column and value separated by tabs.
''' </summary>
Public Class clsInputParam

    Private m_List As New Dictionary(Of String, String)

    Private Function Nyckel(key As enumInPar, row As Integer, col As Integer) As String
        Return key.ToString & vbTab & row.ToString & vbTab & col.ToString
    End Function

    Private Sub SetIndataParam(key As enumInPar, value As String, row As Integer, col As Integer)
        m_List(Nyckel(key, row, col)) = value
    End Sub

    ''' <summary>
    ''' A missing key gives Nothing, and the typed Get functions then return 0.
    ''' </summary>
    Private Function GetIndataParam(key As enumInPar, row As Integer, col As Integer) As String
        Dim value As String = Nothing
        m_List.TryGetValue(Nyckel(key, row, col), value)
        Return value
    End Function

    Public Sub SetIndataParamInteger(key As enumInPar, value As Integer, row As Integer, col As Integer)
        SetIndataParam(key, value.ToString(CultureInfo.InvariantCulture), row, col)
    End Sub

    Public Function GetIndataParamInteger(key As enumInPar, row As Integer, col As Integer) As Integer
        Dim value As Integer = 0
        Integer.TryParse(GetIndataParam(key, row, col), NumberStyles.Integer, CultureInfo.InvariantCulture, value)
        Return value
    End Function

    Public Sub SetIndataParamSingle(key As enumInPar, value As Single, row As Integer, col As Integer)
        SetIndataParam(key, value.ToString("R", CultureInfo.InvariantCulture), row, col)
    End Sub

    Public Function GetIndataParamSingle(key As enumInPar, row As Integer, col As Integer) As Single
        Dim value As Single = 0
        Single.TryParse(GetIndataParam(key, row, col), NumberStyles.Float, CultureInfo.InvariantCulture, value)
        Return value
    End Function

    Public Sub Clear()
        m_List.Clear()
    End Sub

    ''' <summary>
    ''' Replaces the store with the file's values. Lines whose name is no enumInPar key are skipped.
    ''' </summary>
    Public Sub Load(ByVal szFil As String)
        Dim key As enumInPar
        m_List.Clear()
        For Each szRad As String In File.ReadAllLines(szFil, System.Text.Encoding.UTF8)
            Dim szDel() As String = szRad.Split(vbTab(0))
            If szDel.Length = 4 AndAlso [Enum].TryParse(szDel(0), key) Then
                m_List(Nyckel(key, CInt(szDel(1)), CInt(szDel(2)))) = szDel(3)
            End If
        Next
    End Sub

    Public Sub Save(ByVal szFil As String)
        Dim szRader As New List(Of String)
        For Each kvp As KeyValuePair(Of String, String) In m_List
            szRader.Add(kvp.Key & vbTab & kvp.Value)
        Next
        szRader.Sort(StringComparer.Ordinal)
        File.WriteAllLines(szFil, szRader, System.Text.Encoding.UTF8)
    End Sub

End Class
