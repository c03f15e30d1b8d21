Namespace no.met.eklima
    ' The event delegates of the eklima proxy (MetDataService.vb), which the generated files lack.
    Public Delegate Sub getMetDataCompletedEventHandler(ByVal sender As Object, ByVal e As getMetDataCompletedEventArgs)
    ''' <summary>
    ''' Each delegate fixes the signature of one Completed event: the sender as Object, then an args
    ''' class specific to that operation, from which a handler reads that call's result.
    ''' </summary>
    Public Delegate Sub getControlInfoCompletedEventHandler(ByVal sender As Object, ByVal e As getControlInfoCompletedEventArgs)
    Public Delegate Sub getTimeserieTypesPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As getTimeserieTypesPropertiesCompletedEventArgs)
    Public Delegate Sub getElementsPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As getElementsPropertiesCompletedEventArgs)
    ''' <summary>
    ''' The two getElementsFromTimeserieType delegates take different args classes, so a handler
    ''' written for one cannot be attached to the other.
    ''' </summary>
    Public Delegate Sub getElementsFromTimeserieTypeCompletedEventHandler(ByVal sender As Object, ByVal e As getElementsFromTimeserieTypeCompletedEventArgs)
    Public Delegate Sub getElementsFromTimeserieTypeStationCompletedEventHandler(ByVal sender As Object, ByVal e As getElementsFromTimeserieTypeStationCompletedEventArgs)
    Public Delegate Sub getStationsPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As getStationsPropertiesCompletedEventArgs)
    ''' <summary>
    ''' Each station lookup variant below has its own delegate and args type, one pair per service
    ''' operation, even where the operations differ only in their filters.
    ''' </summary>
    Public Delegate Sub getStationsFromTimeserieTypeCompletedEventHandler(ByVal sender As Object, ByVal e As getStationsFromTimeserieTypeCompletedEventArgs)
    Public Delegate Sub getStationsFromTimeserieTypeElemCodesCompletedEventHandler(ByVal sender As Object, ByVal e As getStationsFromTimeserieTypeElemCodesCompletedEventArgs)
    Public Delegate Sub getStationsFromTimeserieTypeStationsElemCodeCompletedEventHandler(ByVal sender As Object, ByVal e As getStationsFromTimeserieTypeStationsElemCodeCompletedEventArgs)
    ''' <summary>
    ''' The delegates from here to the end cover the service's lookup lists (date format, flags,
    ''' precipitation types, languages, county types), again one args type per operation.
    ''' </summary>
    Public Delegate Sub getDateFormatCompletedEventHandler(ByVal sender As Object, ByVal e As getDateFormatCompletedEventArgs)
    Public Delegate Sub getFlagPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As getFlagPropertiesCompletedEventArgs)
    Public Delegate Sub getPrecipitationTypesCompletedEventHandler(ByVal sender As Object, ByVal e As getPrecipitationTypesCompletedEventArgs)
    Public Delegate Sub getValidLanguagesCompletedEventHandler(ByVal sender As Object, ByVal e As getValidLanguagesCompletedEventArgs)
    Public Delegate Sub getCountyTypesCompletedEventHandler(ByVal sender As Object, ByVal e As getCountyTypesCompletedEventArgs)
End Namespace
