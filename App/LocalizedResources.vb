' Holds a private ResourceManager and CultureInfo as module-level state.
Imports System.Resources
Imports System.Globalization

<HideModuleName()> _
Friend Module LocalizedResources

    Private resourceMan As ResourceManager

    Private resourceCulture As CultureInfo

End Module
