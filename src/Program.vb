Imports System.Reflection

Public Class Program
    ''' <summary>
    ''' The WinForms and WPF UI started below needs a single-threaded apartment.
    ''' </summary>
    <STAThread>
    Public Shared Sub Main()
        Try
            ' Set the process CPU priority to High
            Dim currentProcess As Process = Process.GetCurrentProcess()
            currentProcess.PriorityClass = ProcessPriorityClass.High

            Dim assemblyLoadContext As New Dictionary(Of String, Assembly)()
            Dim executingAssembly As Assembly = Assembly.GetExecutingAssembly()
            ' Every embedded resource ending in .dll is read fully into memory and loaded before
            ' the application starts.
            Dim resourceNames = executingAssembly.GetManifestResourceNames().Where(Function(n) n.EndsWith(".dll"))

            For Each resource In resourceNames
                Using stream = executingAssembly.GetManifestResourceStream(resource)
                    If stream IsNot Nothing Then
                        Dim assemblyData(stream.Length - 1) As Byte
                        stream.Read(assemblyData, 0, assemblyData.Length)
                        Try
                            ' The key is the full resource name, e.g. "commeon.SharpDX.dll". A
                            ' failed load is reported and skipped, so later resolution of that
                            ' name returns Nothing.
                            assemblyLoadContext.Add(resource, Assembly.Load(assemblyData))
                        Catch ex As Exception

                            MsgBox($"Failed to load: {resource}, Exception: {ex.Message}")
                        End Try
                    End If
                End Using
            Next

            ' Registered before App.Main so references to the bundled libraries resolve from the
            ' in-memory copies. It runs only when normal probing fails.
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, Function(s, e)
                                                                    ' "SharpDX, Version=…, Culture=neutral" becomes
                                                                    ' "SharpDX.dll".
                                                                    Dim libraryName As String = New AssemblyName(e.Name).Name & ".dll"

                                                                    If (libraryName = "DirectShowLib-2005.dll" OrElse
                                                                        libraryName = "MediaFoundation.dll" OrElse
                                                                        libraryName = "SharpDX.Direct2D1.dll" OrElse
                                                                        libraryName = "SharpDX.dll" OrElse
                                                                        libraryName = "SharpDX.DXGI.dll" OrElse
                                                                        libraryName = "Svg.dll") = True Then

                                                                        ' Only these six names are prefixed to match their
                                                                        ' resource names; any other name is looked up
                                                                        ' unchanged.
                                                                        libraryName = "commeon." & libraryName

                                                                    End If

                                                                    If assemblyLoadContext.ContainsKey(libraryName) Then
                                                                        Return assemblyLoadContext(libraryName)
                                                                    End If

                                                                    ' Nothing lets the runtime report its usual load
                                                                    ' failure.
                                                                    Return Nothing
                                                                End Function

            Application.App.Main()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
