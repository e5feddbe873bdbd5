Imports System.Reflection
Imports System.Runtime.InteropServices

''' <summary>Shared by the BBlogger test projects, which work on a copy of the program's folder.</summary>
Public Module ProgrammaCopiato

    ' Application.StartupPath is the folder of the process's first argument: the tests set it to the copy's BBlogger.exe.
    <DllImport("__Internal")>
    Public Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    ''' <summary>The controls of the program's forms are Friend members: taken by name.</summary>
    Public Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        Return CType(o.GetType().GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o), T)
    End Function
End Module
