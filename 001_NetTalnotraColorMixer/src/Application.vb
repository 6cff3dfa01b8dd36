''' <summary>
''' Application object for the WPF program; its Info property wraps the executing assembly's
''' metadata in a new AssemblyInfo on each read.
''' </summary>
Friend Class Application
    Inherits System.Windows.Application

    Friend ReadOnly Property Info() As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <System.Diagnostics.DebuggerHidden()>
        Get
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property
End Class
