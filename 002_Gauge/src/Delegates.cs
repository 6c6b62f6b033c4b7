/// <summary>
/// Handler signatures for element events, digital node updates and tree changes.
/// </summary>
internal delegate void ElementEventHandler(object sender, ElementEventArgs e);

internal delegate void NodeUpdateHandler(object sender, DigitalUpdateEventArgs e);

internal delegate void TreeUpdateHandler(object sender, TreeChangeEventArgs e);
