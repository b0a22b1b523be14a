Partial Friend NotInheritable Class MainForm2
    Inherits Form

    Friend WithEvents MenuCommand01 As MenuItem
    Friend WithEvents InputBox02 As TextBox
    Friend WithEvents ActionButton03 As Button
    Friend WithEvents MenuCommand04 As MenuItem
    Friend WithEvents ActionButton05 As Button
    Friend WithEvents MenuCommand06 As MenuItem
    Friend WithEvents MenuCommand07 As MenuItem
    Friend WithEvents MenuCommand08 As MenuItem
    Friend WithEvents MenuCommand09 As MenuItem
    Friend WithEvents MenuCommand10 As MenuItem
    Friend WithEvents MenuCommand11 As MenuItem
    Friend WithEvents MenuCommand12 As MenuItem
    Friend WithEvents MenuCommand13 As MenuItem
    Friend WithEvents MenuCommand14 As MenuItem
    Friend WithEvents MenuCommand15 As MenuItem
    Friend WithEvents MenuCommand16 As MenuItem
    Friend WithEvents MenuCommand17 As MenuItem
    Friend WithEvents MenuCommand18 As MenuItem
    Friend WithEvents MenuCommand19 As MenuItem
    Friend WithEvents MenuCommand20 As MenuItem
    Friend WithEvents MenuCommand21 As MenuItem
    Friend WithEvents MenuCommand22 As MenuItem
    Friend WithEvents MenuCommand23 As MenuItem
    Friend WithEvents MenuCommand24 As MenuItem
    Friend WithEvents MenuCommand25 As MenuItem
    Friend WithEvents MenuCommand26 As MenuItem
    Friend WithEvents MenuCommand27 As MenuItem
    Friend WithEvents MenuCommand28 As MenuItem
    Friend WithEvents MenuCommand29 As MenuItem
    Friend WithEvents MenuCommand30 As MenuItem
    Friend WithEvents MenuCommand31 As MenuItem
    Friend WithEvents MenuCommand32 As MenuItem
    Friend WithEvents MenuCommand33 As MenuItem
    Friend WithEvents MenuCommand34 As MenuItem
    Friend WithEvents MenuCommand35 As MenuItem
    Friend WithEvents MenuCommand36 As MenuItem
    Friend WithEvents MenuCommand37 As MenuItem
    Friend WithEvents MenuCommand38 As MenuItem
    Friend WithEvents MenuCommand39 As MenuItem
    Friend WithEvents MenuCommand40 As MenuItem
    Friend WithEvents MenuCommand41 As MenuItem
    Friend WithEvents MenuCommand42 As MenuItem
    Friend WithEvents MenuCommand43 As MenuItem
    Friend WithEvents DisplayOptions As OptionsState
    Friend WithEvents MenuCommand45 As MenuItem
    Friend WithEvents MenuCommand46 As MenuItem
    Friend WithEvents MenuCommand47 As MenuItem
    Friend WithEvents MenuCommand48 As MenuItem
    Friend WithEvents MenuCommand49 As MenuItem
    Friend WithEvents MenuCommand50 As MenuItem
    Friend WithEvents MenuCommand51 As MenuItem
    Friend WithEvents MenuCommand52 As MenuItem
    Friend WithEvents MenuCommand53 As MenuItem
    Friend WithEvents MenuCommand54 As MenuItem
    Friend WithEvents OptionCheckBox55 As CheckBox
    Friend WithEvents OptionCheckBox56 As CheckBox
    Friend WithEvents OptionCheckBox57 As CheckBox
    Friend WithEvents OptionCheckBox58 As CheckBox
    Friend WithEvents OptionCheckBox59 As CheckBox
    Friend WithEvents OptionCheckBox60 As CheckBox
    Friend WithEvents MenuNode01 As MenuItem
    Friend WithEvents MenuNode02 As MenuItem
    Friend WithEvents MenuNode03 As MenuItem
    Private components As System.ComponentModel.IContainer

    Friend Class OptionsState
        Inherits SourceGrid.Grid
    End Class
End Class
