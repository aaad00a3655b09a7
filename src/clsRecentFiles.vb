Imports System.IO

''' <summary>
''' The recently opened files, newest first, kept in a text file in the user's application data.
''' </summary>
Public Class clsRecentFiles

    Private Const MaxAntal As Integer = 4
    Private m_Fil As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "synolor", "recent.txt")
    Public List As New List(Of String)

    Public Sub New()
        If File.Exists(m_Fil) Then List.AddRange(File.ReadAllLines(m_Fil).Where(Function(s) s <> "").Take(MaxAntal))
    End Sub

    ''' <summary>
    ''' Puts the file first in the list and saves the list.
    ''' </summary>
    Public Sub Add(ByVal szFil As String)
        szFil = Path.GetFullPath(szFil)
        List.Remove(szFil)
        List.Insert(0, szFil)
        If List.Count > MaxAntal Then List.RemoveRange(MaxAntal, List.Count - MaxAntal)
        Directory.CreateDirectory(Path.GetDirectoryName(m_Fil))
        File.WriteAllLines(m_Fil, List)
    End Sub

End Class
