/// <summary>
/// The kinds of linked file of the program database; the values are the image indexes of the
/// link list (0 NC program, 1 document, 2 picture, 3 drawing) and the same as SQLDir's Typ.
/// </summary>
public enum ipath
{
    root = 0,
    doc = 1,
    pic = 2,
    drawings = 3
}
