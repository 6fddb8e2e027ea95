/*
 * Wraps the Outlook Attachments collection so it can be counted, enumerated and copied as
 * Attachment wrappers. The enumerator makes a new Attachment over the live COM item on each read
 * of Current, and callers own and dispose those wrappers, as AttachmentInfo does. AttachmentInfo
 * walks the list once and joins display names, file names and extensions into three
 * space-separated strings. It swallows errors so that it always returns.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.Objects
{
    using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;
    using System;
    using System.Collections;
	
    using attlist = Microsoft.Office.Interop.Outlook.Attachments;

    /// <summary>
    /// Summary description for AttachmentList.
    /// </summary>
    internal class AttachmentList : COMObject, ICollection, IEnumerable
    {
        /// <summary>
        /// Number of items in the list.
        /// </summary>
        /// <value>The number of items in the list.</value>
        public int Count
        {
            // Read from the COM collection on each call, so it reflects attachments added or
            // removed after the list was wrapped.
            get {return olAttachments.Count;}
        }


		/// <summary>
		/// Get the name, filename and extension for each attchment in a collection like "name1 name2 name3".
		/// </summary>
		/// <param name="namelist"></param>
		/// <param name="filelist"></param>
		/// <param name="extlist"></param>
		/// <returns></returns>
		public int AttachmentInfo(out string namelist, out string filelist, out string extlist)
		{
			// Counts only attachments whose names were read without an exception, so the result
			// can be lower than Count.
			int numAttachments = 0;

			// All three outputs start empty, so an error or an empty list still returns defined
			// strings.
			namelist = filelist = extlist = "";

			try
			{
				/* If no attachment just return default string */
				if (Count>0)
				{
					foreach (Attachment att in this)
					{
						try
						{
							// construct a string with all attachment DisplayNames
							// i.e. am_attachment1.gif am_attachment2.gif am_attachment3.txt
							string attname = att.DisplayName;

							if ((attname!=null) && (attname.Length>0))
							{
								// A separator is added only once something is already there. Files
								// dog.gif and cat.gif therefore give "dog.gif cat.gif", with no
								// leading or trailing space.
								if (namelist.Length>0)
									namelist = namelist + " ";

								namelist = namelist + attname;
							}

							// construct a string with all attachment FileNames
							// i.e. dog.gif cat.gif mouse.txt
							string filename = att.FileName;

							if ((filename!=null) && (filename.Length>0))
							{
								if (filelist.Length>0)
									filelist = filelist + " ";

								filelist = filelist + filename;

								// construct a string with all attachment extensions
								// i.e. gif gif txt
								string ext = "";

								try
								{
									char[] c = {'.'};
									// GetExtension gives ".gif" for "dog.gif", and the dot is
									// trimmed to leave "gif". A name without an extension gives an
									// empty string and adds nothing. Invalid path characters make
									// it throw, and the empty catch then leaves no extension.
									ext = System.IO.Path.GetExtension(filename).TrimStart(c);
								}
								catch {}

								if (ext.Length > 0)
								{
									if (extlist.Length>0)
										extlist = extlist + " ";

									extlist = extlist + ext;
								}
							}

							numAttachments++;
						}
						catch(Exception e)
						{
							object[] args = new object[1];
							
							args[0] = e.Message;
						}

						// Runs after the inner try, so each wrapper is disposed whether or not
						// reading its names failed.
						att.Dispose();
					}
				}
			}
			catch(Exception e)
			{
				object[] args = new object[1];
				
				args[0] = e.Message;
			}

			return numAttachments;
		}


        /// <summary>
        /// For compatibility with collection interface.
        /// </summary>
        /// <value><b>false</b>.</value>
        public bool IsSynchronized
        {
            get {return false;}
        }


        /// <summary>
        /// For compatibility with collection interface.
        /// </summary>
        /// <value>The internal Attachments list.</value>
        public object SyncRoot
        {
            get {return olAttachments;}
        }


		/// <summary>
		/// Shortcut to the underlying object.
		/// </summary>
		/// <value></value>
		private attlist olAttachments
		{
			get
			{
				return (attlist)comobj;
			}
		}


        /// <summary>
        /// Constructs the object and fills it using a Microsoft.Office.Interop.Outlook.Attachments list object.
        /// </summary>
        /// <param name="olAttachments">The Attachments list object to fill with.</param>
        public AttachmentList(object olAttachments)
			:base(olAttachments)
        {
        }


        /// <summary>
        /// Copies its items to the array at the given offset.
        /// </summary>
        /// <param name="array">The array to copy into.</param>
        /// <param name="index">The index at which to start copying the array.</param>
        public void CopyTo(Array array, int index)
        {
            // Each element is a new Attachment wrapper that the array's owner must dispose. The
            // array needs room from index onward for Count items, or SetValue throws.
            foreach (Attachment attachment in this)
            {
                array.SetValue(attachment, index++);
            }
        }


        /// <summary>
        /// For compatibility, returns the enumerator containing the Attachment items.
        /// </summary>
        /// <returns>The attachment enumerator.</returns>
        public IEnumerator GetEnumerator()
        {
            return new Enumerator(this);
        }


        /// <summary>
        /// Inner class used for handling the iteration.
        /// </summary>
        private class Enumerator : IEnumerator
        {
            int current;
            AttachmentList outer;

            public Enumerator(AttachmentList outer)
            {
                this.outer = outer;
                Reset();
            }

            // Implementation of IEnumerator.Current, which returns the current
            // element.
            public object Current
            {
                // Indexes the COM collection with current, which MoveNext has already moved into
                // the range 1 to Count, matching Outlook's 1-based collections.
                get {return new Attachment(outer.olAttachments[current]);}
            }

            // Implementation of IEnumerator.MoveNext, which moves to the next
            // element, returning true if there is such an element.
            public bool MoveNext()
            {
                // Starting from 0 with Count 2, the calls go 0 to 1 (true), 1 to 2 (true), and
                // then 2 is not below 2, so false. Count is read afresh on every call.
                if (current < outer.olAttachments.Count)
                {
                    current++;
                    return true;
                }
                else
                {
                    return false;
                }
            }

            // Implementation of IEnumerator.Reset, which resets the enumeration
            // to the start.
            public void Reset()
            {
                // 0 sits before the first element, since the first MoveNext moves to index 1.
                current = 0;
            }
        }


		/// <summary>
		/// Returns the name of this attachment list.
		/// </summary>
		/// <returns>The name of this attachment list.</returns>
		public override string ToString()
		{
			return string.Format("AttachmentList");
		}
	}
}
