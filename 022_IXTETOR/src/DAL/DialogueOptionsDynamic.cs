/*
 * Lists and records, per user, the dialogue ids that should no longer prompt, using the
 * UsersDialoguesDoNotPrompt table through the shared data context.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;

namespace IXTETOR.DAL
{
    public class DialogueOptionsDynamic : DalBase, IDialogueOptionsDynamic
    {
        public List<string> GetIgnoredDialogues(int userId)
        {
            try
            {
                // The first ToList runs the query, and the dialogue ids are then picked out in
                // memory.
                return Ctx.UsersDialoguesDoNotPrompt.Where(d => d.UserId == userId).ToList().Select(x => x.DialogueId)
                    .ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Adds a row for this user and dialogue id and saves it in the same call.
        /// </summary>
        public void IgnoreDialogue(int userId, string dialogueId)
        {
            try
            {
                var id = new UsersDialoguesDoNotPrompt
                {
                    UserId = userId,
                    DialogueId = dialogueId
                };

                Ctx.AddToUsersDialoguesDoNotPrompt(id);
                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
