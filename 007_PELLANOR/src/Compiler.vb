' Compiles source text into an in-memory assembly at run time and calls into it by reflection. Run
' takes complete C# source, creates an instance of a named type and invokes a named method on it
' with the given arguments. ReturnResult wraps a single Visual Basic expression in a generated
' class and returns its value. Both report only the first compiler error, as a WarningException
' carrying its line and text, and both unwrap the reflection wrapper so callers receive the
' exception thrown by the compiled code.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Data.Odbc
Imports System.IO
Imports System.ComponentModel

Public Class Compiler
    Public Shared Function Run(ByVal assemblies As List(Of String), ByVal code As String, ByVal instance As String, ByVal member As String, ByVal ParamArray parameters As Object()) As Object
        Dim provider As System.CodeDom.Compiler.CodeDomProvider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("c#")
        Dim compilerParams As New System.CodeDom.Compiler.CompilerParameters()

        compilerParams.ReferencedAssemblies.Add("System.dll")
        compilerParams.ReferencedAssemblies.Add("System.Windows.Forms.dll")
        compilerParams.ReferencedAssemblies.Add("Microsoft.VisualBasic.dll")
        compilerParams.ReferencedAssemblies.Add("System.Data.dll")
        ' Blank entries are skipped, and a bare file name with no directory part, such as
        ' "Helpers.dll", is resolved against the folder of the running assembly; the list itself
        ' must not be Nothing.
        For Each assemblyPath As String In assemblies
            If Not String.IsNullOrWhiteSpace(assemblyPath) Then
                If String.IsNullOrWhiteSpace(Path.GetDirectoryName(assemblyPath)) Then
                    assemblyPath = Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), assemblyPath)
                End If
                compilerParams.ReferencedAssemblies.Add(assemblyPath)
            End If
        Next
        compilerParams.GenerateInMemory = True
        Dim results As System.CodeDom.Compiler.CompilerResults = provider.CompileAssemblyFromSource(compilerParams, code)

        If results.Errors.HasErrors Then
            Throw New WarningException("Error: Line>" & results.Errors(0).Line.ToString() & ", " & results.Errors(0).ErrorText)
        End If

        ' instance must be the full type name, including any namespace, because CreateInstance
        ' returns Nothing when no type by that name exists.
        Dim ob As Object = results.CompiledAssembly.CreateInstance(instance)

        If ob Is Nothing Then
            Throw New WarningException("Unable to load class.")
        End If

        Dim result As Object = Nothing

        Try
            result = ob.[GetType]().InvokeMember(member, System.Reflection.BindingFlags.InvokeMethod, Nothing, ob, parameters)
        Catch ex As Exception
            If ex.InnerException IsNot Nothing Then
                Throw ex.InnerException
            Else
                Throw
            End If
        End Try

        Return result
    End Function

    Public Shared Function ReturnResult(ByVal vbCode As String) As Object
        ' The expression ends up on the fifth generated line, so a compile error inside it is
        ' reported as Line>5, and the expression must fit on that single line.
        Dim Lines As New List(Of String)
        Lines.Add("Imports System")
        ' Importing System.Math lets the expression call members such as Sqrt or Abs without
        ' qualification; for example "Sqrt(16) + 1" returns 5 as a boxed Double.
        Lines.Add("Imports System.Math")
        Lines.Add("Public Class a")
        Lines.Add("Public Function b() As Object")
        Lines.Add("Return " & vbCode)
        Lines.Add("End Function")
        Lines.Add("End Class")
        Dim oCodeCompiler As System.CodeDom.Compiler.CodeDomProvider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("vb")
        Dim oCompilerParameters As New System.CodeDom.Compiler.CompilerParameters()

        oCompilerParameters.ReferencedAssemblies.Add("System.dll")
        oCompilerParameters.GenerateInMemory = True
        ' The lines are joined with carriage return and line feed because Visual Basic statements
        ' end at line breaks; each call compiles a fresh assembly.
        Dim oCompilResults As System.CodeDom.Compiler.CompilerResults = oCodeCompiler.CompileAssemblyFromSource(oCompilerParameters, Join(Lines.ToArray, Chr(13) & Chr(10)))

        If oCompilResults.Errors.HasErrors Then
            Throw New WarningException("Error: Line>" & oCompilResults.Errors(0).Line.ToString() & ", " & oCompilResults.Errors(0).ErrorText)
        End If

        Dim oCompiledAssembly As Object = oCompilResults.CompiledAssembly.CreateInstance("a")

        If oCompiledAssembly Is Nothing Then
            Throw New WarningException("Unable to load class.")
        End If
        Dim oResult As Object = Nothing

        Try
            oResult = oCompiledAssembly.[GetType]().InvokeMember("b", System.Reflection.BindingFlags.InvokeMethod, Nothing, oCompiledAssembly, Nothing)
        Catch ex As Exception
            If ex.InnerException IsNot Nothing Then
                Throw ex.InnerException
            Else
                Throw
            End If
        End Try
        Return oResult
    End Function
End Class
