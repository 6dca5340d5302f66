/*
 * A typed wrapper over ClientObjectCollection that accepts and returns
 * VideoPlayerEmbeddedCommercial items, passing each call to the base collection.
 */
using Infragistics.Web.UI;
using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.DisplayControls {
    public class VideoPlayerEmbeddedCommercialCollection : ClientObjectCollection
    {
        #region Init
        public VideoPlayerEmbeddedCommercialCollection()
		: base() {
		
		}

	public VideoPlayerEmbeddedCommercialCollection(WebVideoPlayer owner)
		: base(owner) {
		
		}
                #endregion
        #region Methods

	public void Add(VideoPlayerEmbeddedCommercial item)
	{
		base.Add(item);
	}
        
	public int IndexOf(VideoPlayerEmbeddedCommercial item)
	{
		return  base.IndexOf(item);
	}

	public void Insert(int index, VideoPlayerEmbeddedCommercial item)
	{
		base.Insert( index, item );
	}

	public bool Contains(VideoPlayerEmbeddedCommercial item)
	{
		return base.Contains(item);
	}

	public VideoPlayerEmbeddedCommercial this [int index]{ 
		get
		{
			return  (VideoPlayerEmbeddedCommercial)this.List[index];
		}
		set 
		{ 
			// Assignment removes the item at that index and inserts the new one in its place,
			// which keeps the other items in order.
			base.RemoveAt(index);
			base.Insert(index, value);
		}
	}
        
	public void Remove( VideoPlayerEmbeddedCommercial item ) {
		base.Remove(item);
	}
        #endregion //Methods
    }
}
