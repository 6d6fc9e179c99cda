Imports System.IO

Module DEBUG
    Private bDEBUG As Boolean = True
    Private sDEBUGDir As String = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
    Private sDEBUGExe As String = Path.GetFileNameWithoutExtension(Reflection.Assembly.GetExecutingAssembly().Location)
    Private sDEBUG As String = sDEBUGDir & IIf(Right(sDEBUGDir, 1) = "\", "", "\") & sDEBUGExe & "_DEBUG.txt"

    Public Function getPath()
        Return sDEBUG
    End Function

    Public Sub reset()
        Dim sw As StreamWriter = Nothing
        Try
            sw = New StreamWriter(sDEBUG, False)
        Finally
            If Not IsNothing(sw) Then sw.Close()
        End Try
    End Sub

    Public Sub write(ByVal sLine As String)
        If bDEBUG = False Then Return
        Dim sw As StreamWriter = Nothing
        Try
            sw = New StreamWriter(sDEBUG, True)
            sw.WriteLine(Now & ": " & sLine)
        Finally
            If Not IsNothing(sw) Then sw.Close()
        End Try
    End Sub
End Module
