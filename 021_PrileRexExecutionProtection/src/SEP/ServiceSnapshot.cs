/*
 * Captures the installed Win32 services into a dictionary keyed by service name. The capture can
 * then be checked entry by entry against an SEPValidationGraph, or compared with another capture
 * to find new or changed services. CreateSnapshot fills the dictionary through
 * NativeHelper.EnumerateServices and reads the process start time of each running service.
 * ValidateSnapshot and CompareSnapshaots pass the entries to ThreadPoolInvoker and collect results
 * under a lock. Progress goes to an optional callback as whole percentages from 0 to 100, and a
 * cancelled token stops the walk early while a partial result is still returned.
 */
using System;
using System.Collections.Generic;
using System.ServiceProcess;
using System.Threading;
using PrileRex.ExecutionProtection.Internal;
using PrileRex.ExecutionProtection.SEP.Configuration;
using PrileRex.Core.Threading;
using PrileRex.Core.Utils;

namespace PrileRex.ExecutionProtection.SEP
{
  internal sealed class ServiceSnapshot
  {
    /// <summary>
    /// Keyed by service name with the default case-sensitive string comparer; filled before the
    /// constructor runs and only read afterwards.
    /// </summary>
    private Dictionary<string, ServiceInformation> servicesDictionary;


    private ServiceSnapshot(Dictionary<string, ServiceInformation> dictionary)
    {
      this.servicesDictionary = dictionary;
    }


    // properties
    public int Count
    {
      get
      {
        return this.servicesDictionary.Count;
      }
    }

    public ServiceInformation this[string key]
    {
      get
      {
        // Throws KeyNotFoundException for an unknown name; call Contains first when the name may
        // be absent.
        return this.servicesDictionary[key];
      }
    }

    public IEnumerable<string> ServiceNames
    {
      get
      {
        // Keys and Values are live views over the dictionary rather than copies.
        return this.servicesDictionary.Keys;
      }
    }

    public IEnumerable<ServiceInformation> Items
    {
      get
      {
        return this.servicesDictionary.Values;
      }
    }


    // methods
    public bool Contains(string key)
    {
      return this.servicesDictionary.ContainsKey(key);
    }

    public static ServiceSnapshot CreateSnapshot(CancellationToken cancellationToken)
    {
      return CreateSnapshot(null, cancellationToken);
    }

    public static ServiceSnapshot CreateSnapshot(Action<int> updateAction, CancellationToken cancellationToken)
    {
      Dictionary<string, ServiceInformation> dictionary = new Dictionary<string, ServiceInformation>();
      // EnumerateServices fills itemCount through ref before the first callback, and the lambda
      // reads that same captured variable.
      int itemCount = 0;
      int itemIndex = 0;
      int lastPercent = 0;

      // report 0%
      if (updateAction != null)
        updateAction(0);

      // traverse services
      NativeHelper.EnumerateServices((service) =>
      {
        // Only a service that is neither stopped nor stopping is treated as having a live process,
        // so only then is its start time read, and the rest get DateTime.MinValue; the raw state
        // number is cast directly to ServiceControllerStatus, whose values match the service
        // manager's state codes.
        bool state = (service.ServiceStatus.dwCurrentState != NativeMethods.ServiceStates.SERVICE_STOPPED && 
          service.ServiceStatus.dwCurrentState != NativeMethods.ServiceStates.SERVICE_STOP_PENDING);

        // Add throws on a name that is already present; EnumerateServices swallows that exception,
        // so the snapshot keeps only the services read before it.
        dictionary.Add(service.pServiceName, new ServiceInformation()
          {
            Name = service.pServiceName, 
            DisplayName = service.pDisplayName, 
            IsShared = ((service.ServiceStatus.dwServiceType & NativeMethods.ServiceTypes.SERVICE_WIN32_SHARE_PROCESS) !=0 || 
              (service.ServiceStatus.dwServiceType & NativeMethods.ServiceTypes.SERVICE_USER_SHARE_PROCESS) != 0),
            State = (ServiceControllerStatus)service.ServiceStatus.dwCurrentState, 
            ProcessId = service.ServiceStatus.dwProcessId,
            StartTime = (state) ? NativeHelper.GetProcessStartTime(service.ServiceStatus.dwProcessId) : DateTime.MinValue
          });

        // update progress if necessary
        if (updateAction != null)
        {
          // itemCount is the count the enumeration reports. For example, item 3 of 12
          // gives 25. The clamp keeps the value within 0 to 100.
          int percent = (int)Math.Min(Math.Max((float)++itemIndex / (float)itemCount * 100.0f, 0.0f), 100.0f);

          // Only changes in the whole-number percent are reported, so 500 services trigger at most
          // 100 updates in addition to the opening 0 and closing 100 calls.
          if (percent != lastPercent)
          {
            lastPercent = percent;
            updateAction(percent);
          }
        }

        // Once cancellation is requested, returning false stops the walk; the services gathered so
        // far still form the returned snapshot.
        return !cancellationToken.IsCancellationRequested;
      }, ref itemCount);

      // report 100%
      if (updateAction != null)
        updateAction(100);

      return new ServiceSnapshot(dictionary);
    }

    public List<ServiceValidationResult> ValidateSnapshot(SEPValidationGraph graph, Action<int> updateAction, CancellationToken cancellationToken)
    {
      List<ServiceValidationResult> actions = new List<ServiceValidationResult>();
      // Counted once up front, so percentages are relative to the snapshot's size.
      int itemCount = this.servicesDictionary.Count;
      int itemIndex = 0;
      int lastPercent = 0;

      // inform of starting
      if (updateAction != null)
        updateAction(0);

      // validate services
      if (this.servicesDictionary.Count > 0)
      {
        // The delegate may run on pool threads; actions, itemIndex and lastPercent are shared by
        // every invocation, so additions to actions take its lock.
        ThreadPoolInvoker.Invoke(this.servicesDictionary, (item) =>
        {
          // inform
          SEPGlobals.Log.Write(string.Format("SEP - Validating \"{0}\"", item.Value.DisplayName), "ValidateSnapshot");

          // validate item
          SEPDataSource source;
          // source is read below only when a non-default action comes back.
          SEPRuleAction action = graph.Validate(item.Value, out source);

          // record result
          SEPGlobals.Log.Write(string.Format("SEP - Validation result : {0}", action), "ValidateSnapshot");
          // The zero value of SEPRuleAction marks a service with nothing to report, so such
          // services are left out of the result.
          if (action != default(SEPRuleAction))
          {
            lock (actions)
            actions.Add(new ServiceValidationResult()
            {
              IsShared = item.Value.IsShared,
              ProcessId = item.Value.ProcessId,
              ServiceName = item.Value.Name,
              DisplayName = item.Value.DisplayName,
              Action = action,
              State = item.Value.State, 

              FileName = source.ImageName,
              FileSize = source.FileSize, 
              FileDescription = source.FileDescription,
              LastModified = source.LastModified, 

              DigitalCertificatePresent = source.DigitalCertificatePresent,
              DigitalCertificateTrusted = source.DigitalCertificateTrusted,
              DigitalCertificateIssuedTo = source.DigitalCertificateIssuedTo,
              DigitalCertificateIssuedBy = source.DigitalCertificateIssuedBy, 
              DigitalCertificateThumbprint = source.DigitalCertificateThumbprint
            });
          }

          // update progress if necessary
          if (updateAction != null)
          {
            // For example, the 7th of 8 items gives 87, because 87.5 is truncated.
            int percent = (int)Math.Min(Math.Max((float)++itemIndex / (float)itemCount * 100.0f, 0.0f), 100.0f);
            if (percent != lastPercent)
            {
              lastPercent = percent;
              updateAction(percent);
            }
          }

          // Returns false once cancellation is requested, the same stop signal the enumeration
          // callback uses.
          return !(cancellationToken.IsCancellationRequested);
        });
      }

      // update progress if necessary
      if (updateAction != null)
        updateAction(100);

      // Holds one entry for each service with a non-default action; an empty list means nothing
      // was flagged.
      return actions;
    }

    public static ServiceSnapshot CompareSnapshaots(ServiceSnapshot first, ServiceSnapshot second, CancellationToken cancellationToken)
    {
      // Collects the services of second that are new or changed; services that appear only in
      // first are not included.
      Dictionary<string, ServiceInformation> dictionary = new Dictionary<string, ServiceInformation>();

      // enumerate second snapshot services
      if (second.servicesDictionary.Count > 0)
      {
        ThreadPoolInvoker.Invoke(second.servicesDictionary, (item) =>
        {
          // A name present in both snapshots is kept only when ServiceInformation.Compare reports
          // a difference, and the value stored is always the one from second.
          if (first.servicesDictionary.ContainsKey(item.Key))
          {
            // is item different ?
            if (first.servicesDictionary[item.Key].Compare(item.Value) == false)
            {
              lock (dictionary)
              dictionary.Add(item.Key, item.Value);
            }
          }
          else
          {
            lock (dictionary)
            dictionary.Add(item.Key, item.Value);
          }

          return !(cancellationToken.IsCancellationRequested);
        });
      }
    
      // An empty second snapshot gives an empty result.
      return new ServiceSnapshot(dictionary);
    }
  }
}
