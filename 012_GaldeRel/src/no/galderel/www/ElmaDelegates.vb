Namespace no.galderel.www
    ' The event delegates of the Elma proxy (Reference.vb), which the generated file lacks.
    Public Delegate Sub IsRegisteredCompletedEventHandler(ByVal sender As Object, ByVal e As IsRegisteredCompletedEventArgs)
    Public Delegate Sub IsRegisteredPeppolCompletedEventHandler(ByVal sender As Object, ByVal e As IsRegisteredPeppolCompletedEventArgs)
End Namespace
