/// <summary>
/// Exposes a metadata type, a settable integer Id and an IPersistable read through NewMetaDataImpl.
/// </summary>
internal interface IMetaDataImpl
{
    System.Type MetaDataType { get; }
    int Id { get; set; }
    ChartFX.WinForms.Internal.IPersistable NewMetaDataImpl { get; }
}
