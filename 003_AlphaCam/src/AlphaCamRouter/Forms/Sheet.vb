Imports System.Drawing.Drawing2D

Namespace AlphaCamRouter.Forms

    Public Class Sheet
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

        ''' <summary>
        ''' Accessor pairs over the properties above, for callers that set and read a sheet field by
        ''' field.
        ''' </summary>
        Public Sub SetName(value As String)
            Name = value
        End Sub

        Public Function GetName() As String
            Return Name
        End Function

        Public Sub SetCode(value As String)
            Code = value
        End Sub

        Public Function GetCode() As String
            Return Code
        End Function

        Public Sub SetWidth(value As Double)
            Width = value
        End Sub

        Public Function GetWidth() As Double
            Return Width
        End Function

        Public Sub SetHeight(value As Double)
            Height = value
        End Sub

        Public Function GetHeight() As Double
            Return Height
        End Function

        Public Sub SetCount(value As Integer)
            Count = value
        End Sub

        Public Function GetCount() As Integer
            Return Count
        End Function

        Public Sub SetClamped(value As Boolean)
            Clamped = value
        End Sub

        Public Function GetClamped() As Boolean
            Return Clamped
        End Function

        Public Sub SetOffsetX(value As Double)
            OffsetX = value
        End Sub

        Public Function GetOffsetX() As Double
            Return OffsetX
        End Function

        Public Sub SetOffsetY(value As Double)
            OffsetY = value
        End Sub

        Public Function GetOffsetY() As Double
            Return OffsetY
        End Function

        Public Sub SetPartWidth(value As Double)
            PartWidth = value
        End Sub

        Public Function GetPartWidth() As Double
            Return PartWidth
        End Function

        Public Sub SetPartHeight(value As Double)
            PartHeight = value
        End Sub

        Public Function GetPartHeight() As Double
            Return PartHeight
        End Function

        ''' <summary>
        ''' Copies every property into a new Sheet, so changes to the copy leave the original
        ''' untouched. The constructor's default Name and Code are then overwritten.
        ''' </summary>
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
            ' A Count of zero passes; only a negative Count fails.
            Return Width > 0 AndAlso Height > 0 AndAlso Count >= 0 AndAlso FitsWithinBounds()
        End Function

        Public Function FitsWithinBounds() As Boolean
            ' The offset and part-size checks apply only to clamped sheets.
            If Not Clamped Then Return True
            ' The 0.001 tolerance absorbs floating-point rounding. With Width 2800, OffsetX 10 and
            ' PartWidth 2790.0005, the part still fits.
            Return PartWidth > 0 AndAlso PartHeight > 0 AndAlso
                   OffsetX >= 0 AndAlso OffsetY >= 0 AndAlso
                   OffsetX + PartWidth <= Width + 0.001 AndAlso
                   OffsetY + PartHeight <= Height + 0.001
        End Function
    End Class

End Namespace
