' Adds string helpers for renaming commands on top of CatiaCommand. They cover case conversion and
' a special-character replacement delegated to a caller-supplied function that also receives
' ReplaceWith. cutName and fillName shorten or pad a name to an exact length at a position counted
' from the front or the back. The helpers only return new strings; subclasses decide where to
' apply them in changeProduct.
Imports ZalnoLor.Data

Imports System.Text.RegularExpressions

Namespace Command

    Public MustInherit Class CatiaConvertCommand
        Inherits CatiaCommand


#Region "Member"

        Private m_ReplaceValue As String = ""

        ''' <summary>
        ''' Pattern used by m_Regex: a non-empty string made only of ASCII letters, digits,
        ''' underscore, hyphen, space and period.
        ''' </summary>
        Private Const m_SpecialChars As String = "^[-a-zA-Z_0-9 .]+$"
        ''' <summary>
        ''' Matches any single character that is not an ASCII letter, digit or space.
        ''' </summary>
        Private Const m_RegExpr As String = "[^a-zA-Z0-9 ]"
        Protected m_Regex As Regex = New Regex(m_SpecialChars)
        Public Shared KeepSpecialChars As String

#End Region

#Region "Public Elements"

        Public Property ReplaceWith() As String
            Get
                Return m_ReplaceValue
            End Get
            Set(ByVal value As String)
                m_ReplaceValue = value
            End Set
        End Property

#End Region

#Region "Constructors"

        Protected Sub New(ByRef product As CatProduct, ByRef command As String)
            MyBase.New(product, command)

            Me.m_Product = product

        End Sub

#End Region

#Region "Protected Method to Convert"

        Protected Function convertToUpper(ByRef value As String) As String

            Return value.ToUpper()

        End Function

        Protected Function convertToLower(ByRef value As String) As String

            Return value.ToLower

        End Function

        Protected Function removeSpecialChars(ByVal action As Func(Of String, String, String), ByRef value As String) As String

            ' The function receives the name and m_ReplaceValue, in that order, and its result is
            ' returned unchanged.
            Return action(value, m_ReplaceValue)

        End Function

        Protected Function cutName(ByRef value As String, ByVal length As Integer, Optional ByVal front As Boolean = False, Optional ByVal offset As Integer = 0) As String

            Dim cut As Integer = 0
            Dim stringLength As Integer = value.Length

            ' Names no longer than length come back as they are. Otherwise cut = stringLength -
            ' length characters are removed: from index offset when front is True, else from index
            ' length - offset. Example: "ABCDEFGH", length 5, offset 1 gives cut 3; with front it
            ' removes BCD and gives "AEFGH", without front it removes EFG from index 4 and gives
            ' "ABCDH".
            If stringLength <= length Then Return value

            cut = stringLength - length

            If front = True Then Return value.Remove(0 + offset, cut)
            Return value.Remove(length - offset, cut)

        End Function

        Protected Function fillName(ByRef value As String, ByVal insert As Char, ByVal length As Integer, Optional ByVal front As Boolean = False, Optional ByVal offset As Integer = 0) As String

            Dim add As Integer = 0
            Dim stringLength As Integer = value.Length

            ' The name is padded with insert up to length characters: at index offset when front
            ' is True, otherwise offset characters before the end. An offset larger than the name
            ' puts the padding at the end for front and at the start otherwise. Example: "AB",
            ' '0', length 5, offset 0 gives "000AB" with front and "AB000" without.
            If stringLength >= length Then Return value

            add = length - stringLength
            Dim addString As String = ""
            For i = 0 To add - 1
                addString &= CStr(insert)
            Next

            If front = True Then
                If stringLength < offset Then

                    Return value.Insert(stringLength, addString)

                Else

                    Return value.Insert(offset, addString)

                End If
            Else
                If stringLength < offset Then

                    Return value.Insert(0, addString)

                Else

                    Return value.Insert(stringLength - offset, addString)

                End If
            End If

        End Function

#End Region

    End Class

End Namespace
