''' <summary>
''' Editor page for the "LeadSelectables" key of the dictionaries form (DictionaryEditorForm.Show).
''' No node of its navigation tree carries that key, so the page is never opened, and the code tells
''' nothing of the lists it would edit: it keeps EditorControl's behaviour (nothing to save).
''' </summary>
Public Class LeadSelectableEditorControl
    Inherits EditorControl
End Class
