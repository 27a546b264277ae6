' Callbacks a rule field makes when its rule changes or add or remove is clicked.
Imports KNControls, MusicRescue
Public Interface KNRuleDelegate
    Sub DescriptorChanged(ByVal RuleField As KNRuleField, ByVal Rule As Rule)
    Sub AddClicked(ByVal RuleField As KNRuleField)
    Sub RemoveClicked(ByVal RuleField As KNRuleField)
End Interface
