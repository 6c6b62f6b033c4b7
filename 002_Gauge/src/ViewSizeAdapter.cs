/// <summary>
/// Wraps a ContentSource as a RenderBase, delegating size (re-measured on every read) and layout
/// creation, passing this renderer's context.
/// </summary>
internal class ViewSizeAdapter : RenderBase {
    private readonly ContentSource source;
    public ViewSizeAdapter(ContentSource contentSource) => source = contentSource;
    public override System.Drawing.SizeF Size => source.MeasureSize();
    internal override Layout CreateLayout() => source.CreateLayout(this.GetContext());
}
