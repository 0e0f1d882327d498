/*
 * Carries a page and its index in the list for the album's page-added and page-removed
 * notifications.
 */
namespace MindFusion.Controls
{
	class PageEventArgs
	{
		public PageEventArgs(PhotoAlbum.Page page, int position)
		{
			_page = page;
			_position = position;
		}

		public PhotoAlbum.Page Page
		{
			get
			{
				return _page;
			}
		}

		public int Position
		{
			get
			{
				return _position;
			}
		}

		private PhotoAlbum.Page _page;
		private int _position;
	}
}
