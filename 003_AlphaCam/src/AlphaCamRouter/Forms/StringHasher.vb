' Computes a 32-bit FNV-1a-style hash over a string's UTF-16 code units.
Namespace AlphaCamRouter.Forms
    Friend NotInheritable Class StringHasher

        Friend Shared Function ComputeHash(input As String) As UInteger
            Dim hash As UInteger = 2166136261UI
            If input IsNot Nothing Then
                For Each c As Char In input
                    ' The masked product fits in 64 bits, so CUInt never overflows.
                    hash = CUInt(((CULng(AscW(c)) Xor hash) * 16777619UL) And &HFFFFFFFFUL)
                Next c
            End If
            Return hash
        End Function

    End Class

End Namespace
