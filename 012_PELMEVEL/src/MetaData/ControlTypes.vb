' Kinds of input control a field can be edited with.
Namespace MetaData

Public Enum ControlTypes
    TextBox
    MultiLineTextBox
    NumberBox
    DateBox
    ComboBox
    CheckBox
    FKLookupBox

End Enum

End Namespace
