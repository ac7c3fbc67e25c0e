// Assembly attributes of the AutoCAD stand-in: the host reads the entities' descriptions.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("AcadHost")]
