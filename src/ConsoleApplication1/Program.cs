/*
 * Loads a Word template and finds the table row holding bookmark B1. It appends a copy of that
 * row's table to the last section, adds five more copies of the row to it, and removes the source
 * table. The result is streamed to the HTTP response as an attachment.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.ComponentModel;
using Syncfusion.DocIO;
using Syncfusion.DocIO.DLS;

namespace ConsoleApplication1
{
    class Program
    {
        static void Main(string[] args)
        {
            WordDocument document = new WordDocument(HttpContext.Current.Server.MapPath(@"App_Data\Template.docx"));

            Bookmark bookmark = document.Bookmarks.FindByName("B1");
            // The bookmark start's owning paragraph locates the row to repeat; if it is not in a
            // table cell, tableRow and table stay null and the document is sent unchanged.
            WParagraph paragraph = bookmark.BookmarkStart.OwnerParagraph;

            WTableRow tableRow = null;
            int index = 0;
            WTable table = null;
            if (paragraph.IsInCell)
            {
                tableRow = GetTableRow(paragraph);
                table = tableRow.Owner as WTable;
                // The index returned by Add is kept so that the row additions below go to the
                // copy, not the source table.
                index = document.LastSection.Tables.Add(table.Clone() as WTable);
            }

            // The null check skips the loop when the bookmark lies outside a table.
            for (int i = 0; tableRow != null && i < 5; i++)
            {
                document.LastSection.Tables[index].Rows.Add(tableRow.Clone() as WTableRow);
            }

            if (table != null)
                document.LastSection.Body.ChildEntities.Remove(table);
            try
            {
                document.Save("Generate Word.docx", FormatType.Docx, HttpContext.Current.Response, HttpContentDisposition.Attachment);
            }
            catch (Win32Exception ex)
            {
                Console.WriteLine(ex.ToString());
            }
        }
        /// <summary>
        /// Climbs Owner links until a row is found; an entity with no owner ends the climb and
        /// yields null.
        /// </summary>
        static WTableRow GetTableRow(Entity entity)
        {
            while (!(entity is WTableRow))
            {
                if (entity.Owner == null)
                    break;

                entity = entity.Owner;
            }

            return entity as WTableRow;
        }
    }
}
