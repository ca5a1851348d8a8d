''' <summary>
''' Where a model or a category of the models database comes from. Model rows store their
''' category as CategoryID * 10 + ModelType.
''' </summary>
Public Enum ModelType
    MT_Custom = 1
    MT_Standard = 2
End Enum
