/*
 * Entity for a knowledge base article in one category, with title, keywords, content, a private
 * flag, author and timestamps.
 */
using System;

namespace RenvaTra
{
    public class KnowledgebaseArticle
    {
        public int ArticleId { get; set; }
        /// <summary>
        /// The required CategoryId pairs with KnowledgebaseCategory.Articles.
        /// </summary>
        public int CategoryId { get; set; }
        public string Title { get; set; }
        public string Keywords { get; set; }
        public string Content { get; set; }
        public bool Private { get; set; }
        public string CreatedBy { get; set; }
        public Nullable<System.DateTime> DateCreated { get; set; }
        public Nullable<System.DateTime> DateLastModified { get; set; }

        public virtual KnowledgebaseCategory KnowledgebaseCategory { get; set; }
    }
}
