''' <summary>
''' CreateObject for Express's code, where no COM registry is: makes the class of the program whose ProgId (or full
''' name) fits, from the assemblies loaded, then from those beside the program.
''' </summary>
Friend Module ComObjects
    Public Function CreateObject(ByVal progId As String, Optional ByVal serverName As String = "") As Object
        ' Lazy: a file beside the program is loaded only while no assembly before it holds the class.
        Dim assemblies As IEnumerable(Of Reflection.Assembly) = AppDomain.CurrentDomain.GetAssemblies().Concat(
            IO.Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll").Select(AddressOf LoadOrNothing))
        For Each asm As Reflection.Assembly In assemblies
            If asm Is Nothing Then Continue For
            Dim types() As Type
            Try
                types = asm.GetTypes()
            Catch ex As Reflection.ReflectionTypeLoadException
                types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
            Catch
                Continue For
            End Try
            For Each t As Type In types
                If t.IsAbstract Or t.IsInterface Then Continue For
                Dim attr As Runtime.InteropServices.ProgIdAttribute = Nothing
                Try
                    attr = CType(Attribute.GetCustomAttribute(t, GetType(Runtime.InteropServices.ProgIdAttribute)), Runtime.InteropServices.ProgIdAttribute)
                Catch
                End Try
                If (attr IsNot Nothing AndAlso String.Equals(attr.Value, progId, StringComparison.OrdinalIgnoreCase)) OrElse String.Equals(t.FullName, progId, StringComparison.OrdinalIgnoreCase) Then
                    Return Activator.CreateInstance(t)
                End If
            Next t
        Next asm
        ' As COM answers for a class it does not know: "ActiveX component can't create object".
        Err.Raise(429)
        Return Nothing
    End Function

    Private Function LoadOrNothing(ByVal file As String) As Reflection.Assembly
        Try
            Return Reflection.Assembly.LoadFrom(file)
        Catch
            Return Nothing
        End Try
    End Function
End Module
