// Stand-in for the chart engine's Infragistics.Collections: the observable list the engine keeps
// its series, fragments, axes and brushes in, which announces a reset before it is cleared.
using System;
using System.Collections.ObjectModel;

namespace Infragistics.Collections
{
    public class ObservableList<T> : ObservableCollection<T>
    {
        public event EventHandler<EventArgs> CollectionResetting;

        protected override void ClearItems()
        {
            CollectionResetting?.Invoke(this, EventArgs.Empty);
            base.ClearItems();
        }
    }
}

namespace Infragistics.Controls
{
    // Stand-in for the chart engine's Infragistics.Controls.SeriesViewer: holds the series list.
    public class SeriesViewer
    {
        public Infragistics.Collections.ObservableList<Charts.Series> Series { get; } = new Infragistics.Collections.ObservableList<Charts.Series>();
    }
}
