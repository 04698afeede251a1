' Describes a stock sheet by its size, count and an optional clamped part area given by offsets
' and part size. Clone copies every property into a new Sheet. IsValid combines basic size checks
' with FitsWithinBounds.
Imports System.Drawing.Drawing2D

Namespace AlphaCamRouter.Forms

    Public Class Sheet
        ''' <summary>
        ''' Name and Code come from the string table, while numeric properties stay zero, so a fresh
        ''' Sheet fails IsValid until Width and Height are positive.
        ''' </summary>
        Public Sub New()
            Name = Global.App.Strings.StringTable.GetString183()
            Code = Global.App.Strings.StringTable.GetString8()
        End Sub

        Public Property Width As Double
        Public Property Height As Double
        Public Property Count As Integer
        Public Property Name As String
        Public Property Code As String
        Public Property Clamped As Boolean
        Public Property OffsetX As Double
        Public Property OffsetY As Double
        Public Property PartWidth As Double
        Public Property PartHeight As Double

        Public Function Clone() As Sheet
            Dim pat As New Sheet()
            pat.Width = Width
            pat.Height = Height
            pat.Count = Count
            pat.Name = Name
            pat.Code = Code
            pat.Clamped = Clamped
            pat.OffsetX = OffsetX
            pat.OffsetY = OffsetY
            pat.PartWidth = PartWidth
            pat.PartHeight = PartHeight
            Return pat
        End Function

        Public Function IsValid() As Boolean
            ' A Count of zero still passes; only a negative Count is rejected.
            Return Width > 0 AndAlso Height > 0 AndAlso Count >= 0 AndAlso FitsWithinBounds()
        End Function

        Public Function FitsWithinBounds() As Boolean
            ' Only clamped sheets are checked. The part must have positive size and non-negative
            ' offsets and fit with 0.001 tolerance: Width 100, OffsetX 40, PartWidth 60.0005 gives
            ' 100.0005, which passes.
            If Not Clamped Then Return True
            Return PartWidth > 0 AndAlso PartHeight > 0 AndAlso
                   OffsetX >= 0 AndAlso OffsetY >= 0 AndAlso
                   OffsetX + PartWidth <= Width + 0.001 AndAlso
                   OffsetY + PartHeight <= Height + 0.001
        End Function
    End Class

End Namespace
