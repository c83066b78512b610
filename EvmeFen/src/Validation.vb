' Tests whether text parses as a Double under NumberStyles.Any with the current culture's number
' format, since no provider is passed.
Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic
Imports FarPoint
Imports System.Data.SqlClient

Public Class Validation

    Public Shared Function IsNumeric(stTarget As String) As Boolean

        Dim NumberStyles As System.Globalization.NumberStyles = System.Globalization.NumberStyles.Any
        Dim iResult As Double

        Return (System.Double.TryParse(stTarget, _
              NumberStyles, Nothing, iResult))

    End Function

    ''' <summary>
    ''' Tests the object's ToString text, so the number 12.5 is checked as "12.5".
    ''' </summary>
    Public Shared Function IsNumeric(oTarget As Object) As Boolean

        Return IsNumeric(oTarget.ToString())

    End Function


End Class
