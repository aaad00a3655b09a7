' Stores interval records keyed by the stang property and a number NR, each holding a range from
' XB to XE and four values. save inserts or replaces a record, load by NR copies one record's
' fields out, and load by position scans all records for a range that contains X.
Option Strict Off
Option Explicit On
Public Class clsAsInterval

    Public Property stang As Integer
    Private list As New Dictionary(Of structKey, structData)

    Sub init()
        Call list.Clear()
    End Sub
    Sub load(ByRef NR As Integer, _
             ByRef XB As Single, _
             ByRef XE As Single, _
             ByRef DOK As Single, _
             ByRef ASOK As Single, _
             ByRef DUK As Single, _
             ByRef ASUK As Single)

        Dim key As structKey
        Dim data As structData = Nothing

        key.STANG = stang
        key.NR = NR

        ' On a miss the outputs keep their incoming values.
        If list.TryGetValue(key, data) Then

            XB = data.XB
            XE = data.XE
            ASOK = data.AsOk
            DOK = data.DOk
            ASUK = data.AsUk
            DUK = data.DUk

        End If

    End Sub
    Sub load(ByRef X As Single, _
             ByRef DOK As Single, _
             ByRef ASOK As Single, _
             ByRef DUK As Single, _
             ByRef ASUK As Single)

        For Each entry As KeyValuePair(Of structKey, structData) In list
            ' The 0.0001 margin makes both ends inclusive; every record is scanned whatever its
            ' span, and when several match, the one the dictionary enumerates last supplies the
            ' values.
            If entry.Value.XB - 0.0001 < X And entry.Value.XE + 0.0001 > X Then
                ASOK = entry.Value.AsOk
                DOK = entry.Value.DOk
                ASUK = entry.Value.AsUk
                DUK = entry.Value.DUk
            End If
        Next

    End Sub
    Sub save(ByRef NR As Integer, _
             ByRef XB As Single, _
             ByRef XE As Single, _
             ByRef DOK As Single, _
             ByRef ASOK As Single, _
             ByRef DUK As Single, _
             ByRef ASUK As Single)

        Dim key As structKey
        Dim data As structData

        key.STANG = stang
        key.NR = NR

        data.XB = XB
        data.XE = XE
        data.AsOk = ASOK
        data.DOk = DOK
        data.AsUk = ASUK
        data.DUk = DUK

        ' Replaces any record with the same span and NR.
        If list.ContainsKey(key) Then

            list(key) = data

        Else

            Call list.Add(key, data)

        End If

    End Sub

    Protected Structure structData
        Dim XB As Single
        Dim XE As Single
        Dim AsOk As Single
        Dim DOk As Single
        Dim AsUk As Single
        Dim DUk As Single
    End Structure

    Private Structure structKey
        Dim STANG As Integer
        Dim NR As Integer
    End Structure

End Class
