' Extends the WPF application with an Info property that exposes the executing assembly's
' metadata.
Partial Public Class Application
	Inherits System.Windows.Application

	Friend ReadOnly Property Info() As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
		<System.Diagnostics.DebuggerHidden()>
		Get
			' Each read builds a fresh AssemblyInfo for the assembly that contains this code.
			Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
		End Get
	End Property
End Class
