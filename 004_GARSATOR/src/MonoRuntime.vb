''' <summary>
''' True when running on Mono. Mono's DataGridViewTextBoxCell.InitializeEditingControl puts its
''' own text box in as the grid's editing control, whatever EditType the cell names, so cells with
''' another editor skip that base call there.
''' </summary>
Friend Module MonoRuntime
    Friend ReadOnly IsMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
End Module
