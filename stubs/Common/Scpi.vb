' SCPI header matching shared by the instrument stand-ins in stubs/ (analyzer and radio tester).
Imports System.Text.RegularExpressions

''' <summary>
''' Headers in long form ("SENSe:DATA#"), matched in short or long form, case-insensitive; "#"
''' marks a node that takes a numeric suffix (1 when none is sent).
''' </summary>
Public Class ScpiHeaders

    Private ReadOnly Patterns As New List(Of KeyValuePair(Of Regex, String))

    Public Sub New(ByVal Headers() As String)
        For Each Header As String In Headers
            Dim Nodes As New List(Of String)
            For Each Node As String In Header.Split(":"c)
                Dim Name As String = Node.TrimEnd("#"c)
                Dim ShortForm As String = New String(Name.TakeWhile(Function(C) Not Char.IsLower(C)).ToArray)
                Nodes.Add("(?:" & Regex.Escape(Name.ToUpper) & "|" & Regex.Escape(ShortForm) & ")" & If(Node.EndsWith("#"), "(\d*)", ""))
            Next
            Patterns.Add(New KeyValuePair(Of Regex, String)(New Regex("^:?" & String.Join(":", Nodes) & "$", RegexOptions.IgnoreCase), Header))
        Next
    End Sub

    ''' <summary>
    ''' The long-form header that Text (without "?") stands for, or Nothing; Suffix gets its number.
    ''' </summary>
    Public Function Find(ByVal Text As String, ByRef Suffix As Integer) As String
        Suffix = 1
        For Each Pattern As KeyValuePair(Of Regex, String) In Patterns
            Dim M As Match = Pattern.Key.Match(Text)
            If M.Success Then
                For G As Integer = 1 To M.Groups.Count - 1
                    If M.Groups(G).Value <> String.Empty Then Suffix = CInt(M.Groups(G).Value)
                Next
                Return Pattern.Value
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Splits a program line at Separator where it is not inside quotes.
    ''' </summary>
    Public Shared Function Split(ByVal Text As String, ByVal Separator As Char) As List(Of String)
        Dim Parts As New List(Of String)
        Dim Start As Integer = 0
        Dim Quote As Char = Nothing
        For Index As Integer = 0 To Text.Length - 1
            Dim C As Char = Text(Index)
            If Quote <> Nothing Then
                If C = Quote Then Quote = Nothing
            ElseIf C = "'"c Or C = """"c Then
                Quote = C
            ElseIf C = Separator Then
                Parts.Add(Text.Substring(Start, Index - Start))
                Start = Index + 1
            End If
        Next
        Parts.Add(Text.Substring(Start))
        Return Parts
    End Function

End Class
