' Parses a JSON string and flattens it into one dictionary keyed by dotted paths, with array
' elements keyed by their zero-based index. DeserializeAndFlatten hands the parsed token, with an
' empty prefix, to FillDictionaryFromJToken. That method recurses through objects and arrays and
' stores each leaf's raw value, while Join builds the keys. For example, {"a":{"b":[1,2]}} yields
' a.b.0 → 1 and a.b.1 → 2. Empty objects and arrays add nothing.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace TaxCollector
Public Class JsonHelper

        Public Shared Function DeserializeAndFlatten(json As String) As Dictionary(Of String, Object)
            ' Initialize dictionary
            Dim dict As New Dictionary(Of String, Object)

            ' Parse json
            Dim d As JToken = JToken.ReadFrom(New JsonTextReader(New System.IO.StringReader(json)))

            ' Populate dictionary with the values of
            ' the Json elements
            FillDictionaryFromJToken(dict, d, "")

            Return dict
        End Function

        Private Shared Sub FillDictionaryFromJToken(dict As Dictionary(Of String, Object), token As JToken, prefix As String)
            ' Determine Json type
            Select Case token.Type
                Case JTokenType.[Object]
                    ' Object type. Like: { "key": "value" }
                    For Each jp As JProperty In token.Children(Of JProperty)()
                        FillDictionaryFromJToken(dict, jp.Value, Join(prefix, jp.Name))
                    Next

                Case JTokenType.Array
                    Dim index As Integer = 0

                    ' Array type. Like [{ "key": "value" }]
                    For Each item As JToken In token.Children()
                        ' Array positions become path segments, so an element's key depends on its
                        ' order in the array.
                        FillDictionaryFromJToken(dict, item, Join(prefix, index.ToString()))

                        index += 1
                    Next

                ' A top-level scalar is stored under the empty key. Add throws when two paths
                ' collide, such as a property literally named "a.b" beside a nested a.b.
                Case Else
                    ' Add anything else as primitive
                    dict.Add(prefix, DirectCast(token, JValue).Value)

                    Exit Select
            End Select
        End Sub

    Private Shared Function Join(prefix As String, name As String) As String
        Return (If(String.IsNullOrEmpty(prefix), name, prefix + "." + name))
    End Function
End Class
End Namespace
