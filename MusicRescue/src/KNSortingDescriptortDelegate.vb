' Callbacks a preset descriptor field makes when its descriptor list changes or its add or remove
' button is clicked.
Imports KNControls, PUCore
Public Interface KNSortingDescriptortDelegate
    Sub DescriptorChanged(ByVal SortingPreset As KNPresetDescriptorField, ByVal Descriptor As ArrayList)
    Sub AddClicked(ByVal SortingPreset As KNPresetDescriptorField)
    Sub RemoveClicked(ByVal SortingPreset As KNPresetDescriptorField)
End Interface
