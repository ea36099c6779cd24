' Finds other running processes that share this program's process name and have a main window, for
' the single-instance check at startup.
Namespace dpUtil

    Friend Class dpProcesses

        ''' <summary>
        ''' Returns a Collection keyed by each process Id as text, for example "4120". It returns
        ''' Nothing when the lookup throws or finds no process at all.
        ''' </summary>
        Public Shared Function PrevInstances() As Collection
            Try
                Dim others As New Collection
                Dim current As Process = Diagnostics.Process.GetCurrentProcess()
                Dim processes As Process() = Diagnostics.Process.GetProcessesByName(current.ProcessName)

                If Not processes Is Nothing And processes.Length > 0 Then
                    For Each process As Process In processes
                        ' Skips this process and any process whose main window handle is zero.
                        If process.Id <> current.Id AndAlso Not process.MainWindowHandle.Equals(Nothing) AndAlso process.MainWindowHandle.ToInt32() <> 0 Then
                            others.Add(process, CType(process.Id, String))
                        End If
                    Next
                    Return others
                Else
                    Return Nothing
                End If
            Catch ex As System.Exception
                DP.dpEx(ex, "Failure getting Previous instance information", False)
                Return Nothing
            End Try

        End Function


    End Class ' dpProcesses

End Namespace
