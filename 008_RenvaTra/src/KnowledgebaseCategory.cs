/*
 * Entity for a knowledge base category holding a description and its articles, which start as an
 * empty set.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public class KnowledgebaseCategory
    {
        public KnowledgebaseCategory()
        {
            this.Articles = new HashSet<KnowledgebaseArticle>();
        }
        
        public int CategoryId { get; set; }
        public string Description { get; set; }
    
        public virtual ICollection<KnowledgebaseArticle> Articles { get; set; }
    }
}
