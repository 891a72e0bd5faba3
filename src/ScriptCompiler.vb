Imports System.CodeDom.Compiler
Imports Microsoft.CodeAnalysis
Imports Microsoft.CodeAnalysis.VisualBasic

''' <summary>
''' Compiles a download script in memory with the Roslyn compiler (Mono has no VB CodeDom
''' compiler), against the framework, this program and the file at referencePath when it exists.
''' </summary>
Public NotInheritable Class ScriptCompiler

    Public Enum ScriptLanguage
        VisualBasic
    End Enum

    Public Shared Function CompileSource(ByVal source As String, ByVal referencePath As String, ByVal language As ScriptLanguage) As CompilerResults
        Dim results As New CompilerResults(New TempFileCollection())
        Dim references As New List(Of MetadataReference)
        For Each path As String In New String() {GetType(Object).Assembly.Location, GetType(Uri).Assembly.Location, GetType(Enumerable).Assembly.Location, GetType(Constants).Assembly.Location, GetType(Form).Assembly.Location, GetType(ScriptCompiler).Assembly.Location, GetType(videoDownloaderLib.link).Assembly.Location, referencePath}
            If IO.File.Exists(path) Then references.Add(MetadataReference.CreateFromFile(path))
        Next
        Dim compilation As VisualBasicCompilation = VisualBasicCompilation.Create("script" & Guid.NewGuid().ToString("N"), New SyntaxTree() {VisualBasicSyntaxTree.ParseText(source)}, references, New VisualBasicCompilationOptions(OutputKind.DynamicallyLinkedLibrary))
        Using image As New IO.MemoryStream()
            Dim emitted As Emit.EmitResult = compilation.Emit(image)
            For Each diagnostic As Diagnostic In emitted.Diagnostics
                If diagnostic.Severity <> DiagnosticSeverity.Error Then Continue For
                Dim position As Text.LinePosition = diagnostic.Location.GetLineSpan().StartLinePosition
                results.Errors.Add(New CompilerError(String.Empty, position.Line + 1, position.Character + 1, diagnostic.Id, diagnostic.GetMessage()))
            Next
            If emitted.Success Then results.CompiledAssembly = Reflection.Assembly.Load(image.ToArray())
        End Using
        Return results
    End Function

    ''' <summary>
    ''' An instance of the script's class named typeName; a name no class has (the hidden strings
    ''' read as numbers here) takes the script's first class that implements IScript.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal assembly As Reflection.Assembly, ByVal typeName As String) As Object
        Dim scriptType As Type = assembly.GetType(typeName)
        If scriptType Is Nothing Then scriptType = assembly.GetTypes().First(Function(t) GetType(Interfaces.IScript).IsAssignableFrom(t))
        Return Activator.CreateInstance(scriptType)
    End Function

End Class
