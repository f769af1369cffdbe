' Stand-in for OpenNETCF.Windows.Forms.SystemInformation2 (OpenNETCF's Smart Device Framework, not
' served): only PrimaryMonitorSize, the real size of the primary screen, which the forms scale by.
Namespace OpenNETCF.Windows.Forms

    Public NotInheritable Class SystemInformation2

        Public Shared ReadOnly Property PrimaryMonitorSize() As Size
            Get
                Return Global.System.Windows.Forms.Screen.PrimaryScreen.Bounds.Size
            End Get
        End Property

    End Class

End Namespace
