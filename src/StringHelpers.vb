Imports System.Text.RegularExpressions

''' <summary>
''' Text helpers for the page and title parsing.
''' </summary>
Module StringHelpers

    Public Function ReplaceAllOccurrences(ByVal text As String, ByVal find As String, ByVal replacement As String) As String
        If String.IsNullOrEmpty(text) OrElse String.IsNullOrEmpty(find) Then Return If(text, String.Empty)
        Return text.Replace(find, replacement)
    End Function

    ''' <summary>
    ''' The text between the occurrence-th "before" and the next "after", or an empty string when
    ''' either is missing.
    ''' </summary>
    Public Function ExtractBetween(ByVal source As String, ByVal before As String, ByVal after As String, Optional ByVal occurrence As Integer = 1, Optional ByVal caseSensitive As Boolean = True) As String
        If String.IsNullOrEmpty(source) OrElse String.IsNullOrEmpty(before) OrElse String.IsNullOrEmpty(after) Then Return String.Empty
        Dim comparison As StringComparison = If(caseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        Dim start As Integer = -1
        For i As Integer = 1 To Math.Max(occurrence, 1)
            start = source.IndexOf(before, start + 1, comparison)
            If start < 0 Then Return String.Empty
        Next
        start += before.Length
        Dim finish As Integer = source.IndexOf(after, start, comparison)
        If finish < 0 Then Return String.Empty
        Return source.Substring(start, finish - start)
    End Function

    ''' <summary>
    ''' Turns the escapes pages put in links and titles (HTML entities, \/ and \uXXXX) back into
    ''' their characters.
    ''' </summary>
    Public Function ApplyReplacementTable(ByVal text As String) As String
        If String.IsNullOrEmpty(text) Then Return String.Empty
        text = Regex.Replace(text, "\\u([0-9a-fA-F]{4})", Function(m) ChrW(Convert.ToInt32(m.Groups(1).Value, 16)).ToString())
        Return Net.WebUtility.HtmlDecode(text.Replace("\/", "/"))
    End Function

End Module
