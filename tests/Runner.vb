''' <summary>Marks a test: a Public Sub of a module in this project.</summary>
<AttributeUsage(AttributeTargets.Method)>
Friend Class TestAttribute
    Inherits Attribute
End Class

''' <summary>
''' Runs every test on this one UI thread, as the host program runs the control, and ends with the
''' line "N passed, N failed". Arguments, if any, pick the tests whose names contain them.
''' </summary>
Module Runner

    <STAThread>
    Function Main(ByVal args As String()) As Integer
        Dim passed, failed As Integer
        For Each method As MethodInfo In GetType(Runner).Assembly.GetTypes().SelectMany(Function(t) t.GetMethods()).Where(Function(m) m.IsDefined(GetType(TestAttribute), False))
            If args.Length > 0 AndAlso Not args.Any(Function(a) method.Name.Contains(a)) Then Continue For
            Try
                method.Invoke(Nothing, Nothing)
                passed += 1
                Console.WriteLine("PASS " & method.Name)
            Catch ex As TargetInvocationException
                failed += 1
                Console.WriteLine("FAIL " & method.Name & ": " & ex.InnerException.ToString())
            Finally
                Fixture.TearDown()
            End Try
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0 AndAlso passed > 0, 0, 1)
    End Function

End Module
