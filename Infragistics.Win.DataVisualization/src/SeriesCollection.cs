using System;
using System.Linq;
using Infragistics.Controls.Charts;
using System.ComponentModel;
using System.Collections.ObjectModel;
using System.ComponentModel.Design;
using System.Diagnostics.CodeAnalysis;
using System.Resources;

namespace Infragistics.Win.DataVisualization
{
	#region SeriesCollection

	/// <summary>
	/// An observable collection to manage a group of series.
	/// </summary>
	[Editor("Infragistics.Win.DataVisualization.SeriesCollectionEditor, Fensarix.Win.v14.2.Design, Version=14.2.20142.2168, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
	public class SeriesCollection : System.Collections.ObjectModel.ObservableCollection<Series>
	{
		/// <summary>
		/// Called whenever the collection is about to Reset. Fires for collection types which do not otherwise
		/// support notifications on Clear() or Sort()
		/// </summary>
		public event EventHandler CollectionResetting
		{
			// Attached when a handler is added; detached first, so the forwarder is attached only
			// once.
			add
			{
				_seriesCollectionResetting += value;
				if ( _seriesCollectionResetting != null )
				{
					this.Target.Series.CollectionResetting -= new EventHandler<EventArgs>( RaiseSeriesCollectionResetting );
					this.Target.Series.CollectionResetting += new EventHandler<EventArgs>( RaiseSeriesCollectionResetting );
				}
			}
			remove
			{
				_seriesCollectionResetting -= value;
				if ( _seriesCollectionResetting == null )
				{
					// Detached only once the last handler has been removed.
					this.Target.Series.CollectionResetting -= new EventHandler<EventArgs>( RaiseSeriesCollectionResetting );
				}
			}
		}
		
		/// <summary>
		/// The actual EventHandler backing this.
		/// </summary>
		public EventHandler _seriesCollectionResetting;
		
		internal SeriesCollection( Infragistics.Controls.SeriesViewer viewer )
		{
			this.Target = viewer;
		}
		#region Target Property

		internal Infragistics.Controls.SeriesViewer Target
		{
			get;
			set;
		}
		#endregion Target Property

		#region Overrides

		/// <summary>
		/// Clears items in the collection.
		/// </summary>
		protected override void ClearItems()
		{
			// The inner collection is cleared first, so it is already empty when this collection
			// raises its reset notification.
			this.Target.Series.Clear();
			base.ClearItems();
		}

		/// <summary>
		/// Inserts an item into the collection.
		/// </summary>
		/// <param name="index"></param>
		/// <param name="item"></param>
		protected override void InsertItem(int index, Series item)
		{
			// Base first, so the index has been checked before the inner list changes; a null item
			// is mirrored as null to keep positions aligned.
			base.InsertItem(index, item);
			if (null == item)
			{
				this.Target.Series.Insert(index, null);

				return;
			}

			this.Target.Series.Insert(index, item.Implementation);
		}

		/// <summary>
		/// Removes items from the collection.
		/// </summary>
		/// <param name="index"></param>
		protected override void RemoveItem(int index)
		{
			base.RemoveItem(index);
			// Both lists stay index-aligned, so the same index removes the matching inner series.
			this.Target.Series.RemoveAt(index);
		}
		
		/// <summary>
		/// Sets items in the collection.
		/// </summary>
		/// <param name="index"></param>
		/// <param name="item"></param>
		protected override void SetItem(int index, Series item)
		{
			// A null replacement still sets the inner slot to null so that positions stay aligned.
			base.SetItem(index, item);
			if (null == item)
			{
				this.Target.Series[index] = null;
				
				return;
			}
			
			this.Target.Series[index] = item.Implementation;
		}


		/// <summary>
		/// Moves an item from on spot to another in the collection.
		/// </summary>
		/// <param name="oldIndex"></param>
		/// <param name="newIndex"></param>
		protected override void MoveItem(int oldIndex, int newIndex)
		{
			base.MoveItem(oldIndex, newIndex);

			// Reads the inner list, which has not yet moved, at oldIndex; removing and then
			// inserting at newIndex gives the same move as the base list. Example: [A,B,C] moving
			// 0 to 2 gives [B,C,A].
			Infragistics.Controls.Charts.Series itemToMove = this.Target.Series[oldIndex];
			this.Target.Series.RemoveAt(oldIndex);
			this.Target.Series.Insert(newIndex, itemToMove);
		}
		#endregion //Overrides		    
		
		private void RaiseSeriesCollectionResetting(object sender, EventArgs args)
		{
			if (_seriesCollectionResetting != null)
			{
				_seriesCollectionResetting(this, args);
			}
		}
	}
	#endregion // SeriesCollection
}
