' Compiles Visual Basic statements supplied by the caller at run time, then runs them. Compile
' wraps the text as the body of function DoIt in class ns1.h and builds it in memory, using the
' options set in the constructor. Build rejects code with any compiler error and creates an
' instance of that class. CompileCode stores the instance, and ExecuteCode later calls DoIt on it
' by reflection, so CompileCode must run first.
Imports System.CodeDom.Compiler

<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never),
System.ComponentModel.Browsable(False)>
<Microsoft.VisualBasic.HideModuleName()>
Public Class CDynCompile
	Implements IDisposable

	Private m_VBProvider As New VBCodeProvider
	Private mParams As New CompilerParameters
	Private CompiledObject As Object
	Private disposedValue As Boolean = False

	Public Sub New()
		With mParams
			.ReferencedAssemblies.Add("System.Windows.Forms.dll")
			.ReferencedAssemblies.Add("System.dll")
			' Together with GenerateExecutable False, this builds a library, so the generated code
			' needs no Main.
			.CompilerOptions = "/t:library"
			.IncludeDebugInformation = False
			.GenerateInMemory = True
			.GenerateExecutable = False
		End With
	End Sub

	Private Function Compile(ByVal sCode As String) As System.CodeDom.Compiler.CompilerResults

		Dim SRC As String = ""

		SRC += "Imports System.Windows.Forms" + vbNewLine
		SRC += "Imports System" + vbNewLine
		SRC += "Namespace ns1" + vbNewLine
		SRC += "Class h" + vbNewLine
		SRC += "Public Function DoIt() As Object" + vbNewLine
		' The text must be statements that are valid in a function returning Object; for example,
		' "Return 2 + 3" makes ExecuteCode return a boxed 5.
		SRC += sCode + vbNewLine
		SRC += "End Function" + vbNewLine
		SRC += "End Class" + vbNewLine
		SRC += "End Namespace" + vbNewLine

		Compile = m_VBProvider.CompileAssemblyFromSource(mParams, SRC)
	End Function

	Private Function Build(ByVal sCode As String) As Object

		Dim res As CompilerResults = Compile(sCode)

		If res.Errors.HasErrors Then
			Throw New Exception("Invalid code")
		End If

		Dim asm As Reflection.Assembly = res.CompiledAssembly
		' This name must match the namespace and class that Compile writes around the code.
		Build = asm.CreateInstance("ns1.h")

	End Function

	Public Sub CompileCode(ByVal sCode As String)
		' compile code into an object
		CompiledObject = Build(sCode)
	End Sub

	Public Function ExecuteCode() As Object
		Try
			Dim t As Type = CompiledObject.GetType
			Dim methI As Reflection.MethodInfo
			methI = t.GetMethod("DoIt")
			ExecuteCode = methI.Invoke(CompiledObject, Nothing)
		Catch ex As Exception
			' Any failure gives this message, including a call made before CompileCode and an
			' exception raised inside DoIt.
			Throw New Exception("Code not compiled")
		End Try
	End Function

	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Not Me.disposedValue Then
			m_VBProvider.Dispose()
			m_VBProvider = Nothing
			mParams = Nothing
		End If
		Me.disposedValue = True
	End Sub

#Region " IDisposable Support "
	' Do not change or add Overridable to these methods.
	' Put cleanup code in Dispose(ByVal disposing As Boolean).
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region

End Class
