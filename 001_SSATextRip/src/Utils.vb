Imports System.Text

Namespace Global.SAPStudio.Utils

    Public Class Utils

        ''' <summary>
        ''' Reads the byte order mark of UTF-8 and UTF-16 (either byte order). Without one, bytes
        ''' that decode as UTF-8 are taken as UTF-8, and anything else as the system's default code
        ''' page.
        ''' </summary>
        Public Shared Function DetectEncoding(ByVal source As Byte()) As Encoding
            If source.Length >= 3 AndAlso source(0) = &HEF AndAlso source(1) = &HBB AndAlso source(2) = &HBF Then
                Return Encoding.UTF8
            End If
            If source.Length >= 2 AndAlso source(0) = &HFF AndAlso source(1) = &HFE Then
                Return Encoding.Unicode
            End If
            If source.Length >= 2 AndAlso source(0) = &HFE AndAlso source(1) = &HFF Then
                Return Encoding.BigEndianUnicode
            End If
            Try
                Call New UTF8Encoding(False, True).GetString(source)
                Return Encoding.UTF8
            Catch ex As DecoderFallbackException
                Return Encoding.Default
            End Try
        End Function

    End Class

End Namespace
