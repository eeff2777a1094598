using System;

namespace Infragistics.UltraChart.Resources.Appearance
{
	/// <exclude />
	/// <summary>
	///   Internal Use Only
	/// <para>A strongly-typed collection of <see cref="TitleAppearance"/> objects.</para>
	/// </summary>
	public class TitleAppearanceCollection : System.Collections.CollectionBase
	{
		private IChartComponent component;

		/// <summary>
		///   Removes an object from the collection.
		/// </summary>
		public void Remove( object ob )
		{
			// InnerList skips the CollectionBase OnRemove and OnValidate hooks, which List would
			// run.
			this.InnerList.Remove( ob );
		}

		/// <summary>
		/// Collection Initializer
		/// </summary>
		public TitleAppearanceCollection( ) : this( null ) 
		{
		}

		/// <summary>
		/// Collection Initializer
		/// </summary>
		public TitleAppearanceCollection( IChartComponent component )
		{
			this.component = component;
		}

		/// <summary>
		///   Adds an item to the collection.
		/// </summary>
		/// <param name="mvAvgApp"><see cref="TitleAppearance"/> item to add.</param>
		/// <returns>The item added to the collection.</returns>
		public TitleAppearance Add( TitleAppearance mvAvgApp )
		{
			// Null items are still added. Linking happens only when an owner was given.
			if ( null != mvAvgApp && null != this.component )
				mvAvgApp.SetComponent( this.component );

			this.InnerList.Add( mvAvgApp );

			return mvAvgApp;
		}

		/// <summary>
		///     Inserts an item into the collection at the specified index.
		/// </summary>
		/// <param name="index">Index of insertion.</param>
		/// <param name="titleApp"><see cref="TitleAppearance"/> item to insert.</param>
		public virtual void Insert( int index, TitleAppearance titleApp )
		{
			this.List.Insert( index, titleApp );
		}
		/// <summary>
		///   Copies all items to an array.
		/// </summary>
		/// <param name="array">Array to copy items to.</param>
		/// <param name="index">Starting index of insertion.</param>
		public virtual void CopyTo( TitleAppearance[] array, int index )
		{
			this.List.CopyTo( array, index );
		}

		/// <summary>
		///  Removes a <see cref="TitleAppearance"/> item from the collection.
		/// </summary>
		/// <param name="titleApp"><see cref="TitleAppearance"/> item to remove.</param>
		public virtual void Remove( TitleAppearance  titleApp )
		{
			// The cast picks the object overload. Without it this call would resolve to this same
			// method and recurse forever.
			this.Remove( (object)titleApp );
		}

		/// <summary>
		///   Length Property.
		/// </summary>
		public int Length
		{
			get
			{
				return Count;
			}
		}

		/// <summary>
		///  Clears the collection.
		/// </summary>
		public void Clear(  )
		{
			// Hides CollectionBase.Clear. Clearing InnerList skips the OnClear and OnClearComplete
			// hooks.
			this.InnerList.Clear();
		}

		/// <summary>
		///  Returns or Sets the item in the specified Index.
		/// </summary>
		public TitleAppearance      this[int index]
		{
			get
			{
				// Out-of-range positions, including negatives, give null rather than throwing.
				if ( index > Count-1 || index < 0 )
					return null;

				return (TitleAppearance)this.List[index];
			}
			set
			{
				// An out-of-range position is silently ignored. The item is linked to the owner
				// only after it is stored.
				if ( index < this.Count && index >= 0 )
				{
					this.List[ index ] = value;
					if ( null != this.component )
						( (TitleAppearance)this.List[index] ).SetComponent( this.component );
				}
			}
		}	
	}
}
