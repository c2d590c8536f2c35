Namespace My

    ' Loaded by a host program, the process's entry assembly is the host's. The add-in describes
    ' itself from its own assembly, as it does when Outlook, which has no entry assembly, loads it.
    Partial Friend Class MyApplication
        Public Shadows ReadOnly Property Info As New ApplicationServices.AssemblyInfo(GetType(MyApplication).Assembly)
    End Class

End Namespace
