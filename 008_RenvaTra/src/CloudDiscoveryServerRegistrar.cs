using Pelviria;
using System;
using System.Data.Entity;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;

namespace RenvaTra
{
    /// <summary>Class to register the server and user Pelviria Cloud E-Mail addresses with the discovery server. If registration is successful then a user will then be able to log to a headless server using their Pelviria Cloud E-Mail address and cloud password</summary>
    public partial class CloudDiscoveryServerRegistrar : IDisposable
    {
        #region Private Properties

        private string Baseuri = @"https://discovery.example";

        private Task RegistrationTask;

        private System.Threading.CancellationTokenSource tokenSource2 = new CancellationTokenSource();

        #endregion Private Properties

        #region Public Methods and Operators

        /// <summary>
        /// Starts the registration loop at once on a thread-pool task; Dispose is the only way to
        /// stop it.
        /// </summary>
        public CloudDiscoveryServerRegistrar()
        {
            try
            {
                var ct = tokenSource2.Token;

                // If the token is already cancelled, Task.Run never starts the delegate.
                this.RegistrationTask = Task.Run(() => { RegistrationTimer(ct); }, ct);
            }
            catch (Exception ex)
            {
                Log.WriteLine("CloudDiscoveryServerRegistrar.CloudDiscoveryServerRegistrar() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex));

                throw;
            }
        }

        #endregion Public Methods and Operators

        #region Methods

        /// <summary>Method to init the Registration timer when the service is started</summary>
        private void RegistrationTimer(CancellationToken ct)
        {
            try
            {
                if (ct.IsCancellationRequested)
                {
                    return;
                }

                do
                {
                    try
                    {
                        // If RegisterConnectionData throws, RegisterUsers is skipped for this
                        // round, but the loop carries on.
                        this.RegisterConnectionData();

                        this.RegisterUsers();
                    }
                    catch (Exception ex)
                    {
                        // Goes to Trace, not the service log, which RegisterConnectionData has
                        // already written to.
                        Trace.WriteLine(ex.ToString());
                    }

                    // The interval is in minutes and is read each round, so a changed setting
                    // applies after the next wait. With 15, each round starts about 15 minutes
                    // after the previous one finished.
                    int SleepTime = Configuration.CloudDiscoveryServerRegistrationInterval;

                    DateTime OutLoopStartTime = DateTime.Now;

                    while (DateTime.Now < OutLoopStartTime.AddMinutes(SleepTime))
                    {
                        // Sleeps in one-second slices so cancellation is seen within about a
                        // second instead of after the whole interval.
                        Thread.Sleep((int)TimeSpan.FromSeconds(1).TotalMilliseconds);

                        if (ct.IsCancellationRequested)
                        {
                            break;
                        }
                    }
                }
                while (!ct.IsCancellationRequested);
            }
            catch (Exception ex)
            {
                Log.WriteLine("CloudDiscoveryServerRegistrar.RegistrationTimer() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex));

                throw;
            }
        }

        /// <summary>Method to call the connection details registration system.  This allows pelviria clients to forget IP issues and just rely on the ID provided when the headless server session was created.</summary>
        public void RegisterConnectionData()
        {
            try
            {
                CloudDiscoveryServerProxy.RegisterServer(Configuration.GUID
                                                       , Configuration.PublicIP
                                                       , Configuration.PublicIPPort
                                                       , Configuration.CompanyName
                                                       , Configuration.CompanyDescription);
            }
            catch (Exception ex)
            {
                Log.WriteLine("CloudDiscoveryServerRegistrar.RegisterConnectionData() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex));

                throw;
            }
        }

        /// <summary>Method to call the user registration system.  This allows pelviria clients to log into headless servers using their Pelviria Cloud email address and supply their Pelviria Cloud Password.  This registers their Pelviria cloud email address against the user account on the server.</summary>
        public void RegisterUsers()
        {
            try
            {
                using (PelviriaEntities db = new PelviriaEntities())
                {
                    // Null, empty and single-space addresses are skipped; other blank strings
                    // still pass.
                    var Users = db.Users.Where(u => u.PelviriaCloudEmailAddress != null && u.PelviriaCloudEmailAddress != "" && u.PelviriaCloudEmailAddress != " ");

                    string HeadlessServerGUID = Configuration.GUID;

                    // An exception on one user ends the loop, so the remaining users wait until
                    // the next round.
                    foreach (User u in Users)
                    {
                        CloudDiscoveryServerProxy.RegisterUser(u.PelviriaCloudEmailAddress, HeadlessServerGUID);
                    }
                }
            }
            catch (Exception ex)
            {
                // Swallowed, unlike in RegisterConnectionData, so a user failure never reaches the
                // loop's handler.
                Log.WriteLine("CloudDiscoveryServerRegistrar.RegisterUsers() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex));
            }
        }

        #region IDisposable Members

        public void Dispose()
        {
            try
            {
                // Cancel must come before Wait, otherwise the loop never ends and Wait blocks
                // forever. Wait can take about a second plus any registration call still in
                // progress.
                if (RegistrationTask != null)
                {
                    // Request cancellation
                    tokenSource2.Cancel();

                    // Wait for the Task.Run task to finish
                    RegistrationTask.Wait();
                }

                // Disposed only after the task has finished, because the loop reads its token
                // until then.
                if (tokenSource2 != null)
                {
                    // Dispose the cancellation source
                    tokenSource2.Dispose();
                }
            }
            catch (Exception ex)
            {
                Log.WriteLine("CloudDiscoveryServerRegistrar.Dispose() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex));

                throw;
            }
        }

        #endregion IDisposable Members

        #endregion Methods
    }
}
