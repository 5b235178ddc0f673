namespace Minetec.Components {
    /// <summary>
    /// A delegate that represents the event which fires when a smart-dataset item has been expanding
    /// </summary>
    /// <param name="sender">The Smart Dataset item that fired it</param>
    /// <param name="e">Detailed event info; in this case, this event doesn't contain any extra information</param>
    public delegate void ExpandingEventHandler(object sender, ExpandingEventArgs e);
}
