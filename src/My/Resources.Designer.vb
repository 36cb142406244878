''' <summary>
''' The program's images. The two Export button icons are blank placeholders, embedded from
''' the PNG files in My\Resources.
''' </summary>
Namespace My.Resources

    Friend Module Resources

        Private Function GetImage(ByVal name As String) As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("WindowsApplication1." & name & ".png"))
        End Function

        Friend ReadOnly Property Microsoft_Excel_2013_icon() As System.Drawing.Bitmap
            Get
                Return GetImage("Microsoft_Excel_2013_icon")
            End Get
        End Property

        Friend ReadOnly Property _7eb786c1a4e1374c2f8db0baa999c039_excel2013_icon() As System.Drawing.Bitmap
            Get
                Return GetImage("_7eb786c1a4e1374c2f8db0baa999c039_excel2013_icon")
            End Get
        End Property

    End Module

End Namespace
