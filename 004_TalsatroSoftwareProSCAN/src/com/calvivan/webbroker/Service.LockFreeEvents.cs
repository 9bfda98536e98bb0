/*
 * Keeps the handler lists of the Service client's completion events consistent when threads
 * subscribe and unsubscribe at once, without taking a lock. Each event here has a custom add and
 * remove accessor that reads its own backing field once, builds a new delegate with
 * Delegate.Combine or Delegate.Remove, and stores it with Interlocked.CompareExchange only if the
 * field still holds the value that was read. If another thread changed the field in between, the
 * accessor retries from the newer value, so no subscription or removal is lost. Each event touches
 * only its own field, and callers need no particular order of add and remove calls.
 */
namespace Talsatro.Software.ProSCAN.com.calvivan.webbroker {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System;
    
    public partial class Service : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <summary>
        /// Subscriptions go through this accessor pair rather than a field-like event, so the
        /// backing field is updated by a compare-and-swap loop. The same shape repeats for every
        /// event below, differing only in handler type and field.
        /// </summary>
        public event GetIndustryTypeListCompletedEventHandler GetIndustryTypeListCompleted {
            add {
                // Read the field once. All later work in this attempt is based on this snapshot,
                // not on repeated reads of a field another thread may be changing.
                GetIndustryTypeListCompletedEventHandler h = this.getIndustryTypeListCompleted;
                GetIndustryTypeListCompletedEventHandler h2;
                do {
                    // h2 keeps the value this attempt expects to find in the field. h is
                    // overwritten by CompareExchange, so the two are compared to detect
                    // interference.
                    h2 = h;
                    // Combine never modifies h2. It returns a new delegate whose invocation list
                    // is h2's followed by value. With h2 null the result is value itself, so the
                    // first subscriber needs no special case.
                    GetIndustryTypeListCompletedEventHandler h3 = ((GetIndustryTypeListCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    // CompareExchange writes h3 only if the field still references h2, and in both
                    // cases returns what the field held. A different result means another thread
                    // published first. The loop then repeats with that returned value, without a
                    // fresh read of the field.
                    h = System.Threading.Interlocked.CompareExchange(ref this.getIndustryTypeListCompleted, h3, h2);
                } while ((h != h2));
            }
            // Removal uses the same snapshot, build and swap loop, so a remove racing with an add
            // on another thread cannot drop the other thread's change.
            remove {
                GetIndustryTypeListCompletedEventHandler h = this.getIndustryTypeListCompleted;
                GetIndustryTypeListCompletedEventHandler h2;
                do {
                    h2 = h;
                    // Remove takes out the last occurrence of value's invocation list from h2 and
                    // returns a new delegate. If value is not subscribed it returns h2 itself, and
                    // removing the only handler yields null.
                    GetIndustryTypeListCompletedEventHandler h3 = ((GetIndustryTypeListCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    // When h3 is h2 itself, as when value is absent, this swap writes back the
                    // same reference. The loop then ends after one pass unless the field moved
                    // meanwhile.
                    h = System.Threading.Interlocked.CompareExchange(ref this.getIndustryTypeListCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// Trace of two threads adding X and Y to an empty event: both read null, and thread one
        /// swaps in X. Thread two's swap fails and returns X, so thread two combines again from X
        /// and publishes the list X then Y.
        /// </summary>
        public event GetIndustryTypeCompletedEventHandler GetIndustryTypeCompleted {
            add {
                GetIndustryTypeCompletedEventHandler h = this.getIndustryTypeCompleted;
                GetIndustryTypeCompletedEventHandler h2;
                do {
                    h2 = h;
                    // A null value leaves h2 unchanged, because Combine returns the non-null
                    // operand. The swap then stores the same delegate and the subscription has no
                    // effect.
                    GetIndustryTypeCompletedEventHandler h3 = ((GetIndustryTypeCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getIndustryTypeCompleted, h3, h2);
                } while ((h != h2));
            }
            // Unsubscribing from an event that has no handlers is harmless: with h2 null, Remove
            // returns null, and swapping null for null succeeds on the first pass.
            remove {
                GetIndustryTypeCompletedEventHandler h = this.getIndustryTypeCompleted;
                GetIndustryTypeCompletedEventHandler h2;
                do {
                    h2 = h;
                    // Remove matches delegates by target and method, not by instance. A handler
                    // built anew from the same method on the same object therefore still removes
                    // the earlier subscription.
                    GetIndustryTypeCompletedEventHandler h3 = ((GetIndustryTypeCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getIndustryTypeCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// Adding the same handler twice is allowed. Combine appends a second entry, giving a list
        /// like A, A, so invoking the list calls that handler twice.
        /// </summary>
        public event GetIndustryTypeIdCompletedEventHandler GetIndustryTypeIdCompleted {
            add {
                GetIndustryTypeIdCompletedEventHandler h = this.getIndustryTypeIdCompleted;
                GetIndustryTypeIdCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetIndustryTypeIdCompletedEventHandler h3 = ((GetIndustryTypeIdCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getIndustryTypeIdCompleted, h3, h2);
                } while ((h != h2));
            }
            // With duplicates, each remove call takes out one entry. From A, B, A, one removal of
            // A leaves A, B, because Remove drops the last matching occurrence.
            remove {
                GetIndustryTypeIdCompletedEventHandler h = this.getIndustryTypeIdCompleted;
                GetIndustryTypeIdCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetIndustryTypeIdCompletedEventHandler h3 = ((GetIndustryTypeIdCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getIndustryTypeIdCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// Because Combine appends, handlers in the stored list are invoked in the order their add
        /// calls won the swap, which need not be the order in which those calls started.
        /// </summary>
        public event UpdateDossierFirmIndustryCompletedEventHandler UpdateDossierFirmIndustryCompleted {
            add {
                UpdateDossierFirmIndustryCompletedEventHandler h = this.updateDossierFirmIndustryCompleted;
                UpdateDossierFirmIndustryCompletedEventHandler h2;
                do {
                    h2 = h;
                    // The cast is needed because Combine is typed to return Delegate. Both
                    // operands have this event's handler type, so the result, or null, always fits
                    // the cast.
                    UpdateDossierFirmIndustryCompletedEventHandler h3 = ((UpdateDossierFirmIndustryCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.updateDossierFirmIndustryCompleted, h3, h2);
                } while ((h != h2));
            }
            // After the final handler is removed the field holds null again, the same state as
            // before any subscription.
            remove {
                UpdateDossierFirmIndustryCompletedEventHandler h = this.updateDossierFirmIndustryCompleted;
                UpdateDossierFirmIndustryCompletedEventHandler h2;
                do {
                    h2 = h;
                    UpdateDossierFirmIndustryCompletedEventHandler h3 = ((UpdateDossierFirmIndustryCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.updateDossierFirmIndustryCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// The accessor never blocks. A thread that loses the swap just recomputes and tries again,
        /// and in each round of contention some thread's swap succeeds.
        /// </summary>
        public event UpdateFirmIndustryCompletedEventHandler UpdateFirmIndustryCompleted {
            add {
                UpdateFirmIndustryCompletedEventHandler h = this.updateFirmIndustryCompleted;
                UpdateFirmIndustryCompletedEventHandler h2;
                do {
                    h2 = h;
                    // Both arguments share one delegate type, so the ArgumentException that
                    // Combine throws for mismatched delegate types cannot arise here.
                    UpdateFirmIndustryCompletedEventHandler h3 = ((UpdateFirmIndustryCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    // Retrying from the value CompareExchange returned, rather than rereading the
                    // field, saves a read and still starts from the latest value this thread
                    // observed.
                    h = System.Threading.Interlocked.CompareExchange(ref this.updateFirmIndustryCompleted, h3, h2);
                } while ((h != h2));
            }
            // Concurrent remove and add: with the field holding A, B, one thread removes A while
            // another adds C. Whichever loses the swap redoes its step on the winner's list, so
            // the result is B, C either way.
            remove {
                UpdateFirmIndustryCompletedEventHandler h = this.updateFirmIndustryCompleted;
                UpdateFirmIndustryCompletedEventHandler h2;
                do {
                    h2 = h;
                    UpdateFirmIndustryCompletedEventHandler h3 = ((UpdateFirmIndustryCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.updateFirmIndustryCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// Delegates are immutable, so code that already copied the field keeps a stable list. A
        /// later add or remove publishes a new object and does not alter that copy.
        /// </summary>
        public event GetInvoiceImageCompletedEventHandler GetInvoiceImageCompleted {
            add {
                GetInvoiceImageCompletedEventHandler h = this.getInvoiceImageCompleted;
                GetInvoiceImageCompletedEventHandler h2;
                do {
                    h2 = h;
                    // Each failed attempt discards the delegate it built. Under heavy contention
                    // this costs extra allocations but does not change the final list.
                    GetInvoiceImageCompletedEventHandler h3 = ((GetInvoiceImageCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getInvoiceImageCompleted, h3, h2);
                } while ((h != h2));
            }
            // When value is itself a multicast delegate, Remove deletes it only where its whole
            // invocation list appears as a contiguous run. From A, B, C, removing A, B leaves C,
            // but removing A, C leaves the list unchanged.
            remove {
                GetInvoiceImageCompletedEventHandler h = this.getInvoiceImageCompleted;
                GetInvoiceImageCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetInvoiceImageCompletedEventHandler h3 = ((GetInvoiceImageCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getInvoiceImageCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// This event has its own backing field, so subscribing here never contends with
        /// subscriptions to the other events of the same Service instance.
        /// </summary>
        public event GetDossierScansMonitorCompletedEventHandler GetDossierScansMonitorCompleted {
            add {
                GetDossierScansMonitorCompletedEventHandler h = this.getDossierScansMonitorCompleted;
                GetDossierScansMonitorCompletedEventHandler h2;
                do {
                    h2 = h;
                    // A multicast value is appended as a whole: adding a delegate holding B and C
                    // to one holding A yields A, B, C.
                    GetDossierScansMonitorCompletedEventHandler h3 = ((GetDossierScansMonitorCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getDossierScansMonitorCompleted, h3, h2);
                } while ((h != h2));
            }
            // The remove loop ends on the first pass whenever no other thread touched this field
            // between the initial read and the swap.
            remove {
                GetDossierScansMonitorCompletedEventHandler h = this.getDossierScansMonitorCompleted;
                GetDossierScansMonitorCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetDossierScansMonitorCompletedEventHandler h3 = ((GetDossierScansMonitorCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getDossierScansMonitorCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// The same compare-and-swap subscription scheme applies to this event's own field, so
        /// handlers may be added and removed from any thread.
        /// </summary>
        public event GetScansMonitorCompletedEventHandler GetScansMonitorCompleted {
            add {
                GetScansMonitorCompletedEventHandler h = this.getScansMonitorCompleted;
                GetScansMonitorCompletedEventHandler h2;
                do {
                    h2 = h;
                    // If both value and the field are null, Combine yields null and the swap
                    // stores null, leaving the event without handlers.
                    GetScansMonitorCompletedEventHandler h3 = ((GetScansMonitorCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getScansMonitorCompleted, h3, h2);
                } while ((h != h2));
            }
            // A handler subscribed only to another event is not in this field's list, so passing
            // an equal delegate here changes nothing.
            remove {
                GetScansMonitorCompletedEventHandler h = this.getScansMonitorCompleted;
                GetScansMonitorCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetScansMonitorCompletedEventHandler h3 = ((GetScansMonitorCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getScansMonitorCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// Subscribing one handler to this event and to others creates independent entries, one per
        /// event field. Removing it here leaves the other events' lists alone.
        /// </summary>
        public event GetBatchInfoProcessedDocsCompletedEventHandler GetBatchInfoProcessedDocsCompleted {
            add {
                GetBatchInfoProcessedDocsCompletedEventHandler h = this.getBatchInfoProcessedDocsCompleted;
                GetBatchInfoProcessedDocsCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetBatchInfoProcessedDocsCompletedEventHandler h3 = ((GetBatchInfoProcessedDocsCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getBatchInfoProcessedDocsCompleted, h3, h2);
                } while ((h != h2));
            }
            // Removals are counted: a handler added three times needs three remove calls before it
            // disappears from this list.
            remove {
                GetBatchInfoProcessedDocsCompletedEventHandler h = this.getBatchInfoProcessedDocsCompleted;
                GetBatchInfoProcessedDocsCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetBatchInfoProcessedDocsCompletedEventHandler h3 = ((GetBatchInfoProcessedDocsCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getBatchInfoProcessedDocsCompleted, h3, h2);
                } while ((h != h2));
            }
        }

        /// <summary>
        /// Subscribers for this event are held in their own field and updated by the same snapshot
        /// and swap loop as above.
        /// </summary>
        public event GetFirmFromGraydonCompletedEventHandler GetFirmFromGraydonCompleted {
            add {
                GetFirmFromGraydonCompletedEventHandler h = this.getFirmFromGraydonCompleted;
                GetFirmFromGraydonCompletedEventHandler h2;
                do {
                    h2 = h;
                    // Worked retry: the field holds A, so this thread reads A and builds A, X.
                    // Meanwhile another thread stores A, B. The swap returns A, B, which differs
                    // from A, so the next pass builds A, B, X.
                    GetFirmFromGraydonCompletedEventHandler h3 = ((GetFirmFromGraydonCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getFirmFromGraydonCompleted, h3, h2);
                } while ((h != h2));
            }
            // A remove of X that loses to an add of Y replays on the newer list, so Y is kept and
            // only X is dropped.
            remove {
                GetFirmFromGraydonCompletedEventHandler h = this.getFirmFromGraydonCompleted;
                GetFirmFromGraydonCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetFirmFromGraydonCompletedEventHandler h3 = ((GetFirmFromGraydonCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getFirmFromGraydonCompleted, h3, h2);
                } while ((h != h2));
            }
        }

        /// <summary>
        /// The accessors below follow the identical pattern. Only the handler type and backing
        /// field change from event to event.
        /// </summary>
        public event ReceiveBatchesPerBatchNumberCompletedEventHandler ReceiveBatchesPerBatchNumberCompleted {
            add {
                ReceiveBatchesPerBatchNumberCompletedEventHandler h = this.receiveBatchesPerBatchNumberCompleted;
                ReceiveBatchesPerBatchNumberCompletedEventHandler h2;
                do {
                    h2 = h;
                    // The new combined delegate exists only in h3 until the swap succeeds, so no
                    // other thread can see a half-built list.
                    ReceiveBatchesPerBatchNumberCompletedEventHandler h3 = ((ReceiveBatchesPerBatchNumberCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.receiveBatchesPerBatchNumberCompleted, h3, h2);
                } while ((h != h2));
            }
            // Remove does not throw when value is missing. A stray unsubscribe simply leaves the
            // list as it was.
            remove {
                ReceiveBatchesPerBatchNumberCompletedEventHandler h = this.receiveBatchesPerBatchNumberCompleted;
                ReceiveBatchesPerBatchNumberCompletedEventHandler h2;
                do {
                    h2 = h;
                    ReceiveBatchesPerBatchNumberCompletedEventHandler h3 = ((ReceiveBatchesPerBatchNumberCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.receiveBatchesPerBatchNumberCompleted, h3, h2);
                } while ((h != h2));
            }
        }

        /// <summary>
        /// Add and remove on this event may interleave freely with each other and with other
        /// events' accessors. No ordering between threads is required.
        /// </summary>
        public event ReceiveBatchesPerHeaderCompletedEventHandler ReceiveBatchesPerHeaderCompleted {
            add {
                ReceiveBatchesPerHeaderCompletedEventHandler h = this.receiveBatchesPerHeaderCompleted;
                ReceiveBatchesPerHeaderCompletedEventHandler h2;
                do {
                    h2 = h;
                    ReceiveBatchesPerHeaderCompletedEventHandler h3 = ((ReceiveBatchesPerHeaderCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.receiveBatchesPerHeaderCompleted, h3, h2);
                } while ((h != h2));
            }
            // Each successful swap publishes a complete list, so a reader of the field sees either
            // the list before this removal or the list after it.
            remove {
                ReceiveBatchesPerHeaderCompletedEventHandler h = this.receiveBatchesPerHeaderCompleted;
                ReceiveBatchesPerHeaderCompletedEventHandler h2;
                do {
                    h2 = h;
                    ReceiveBatchesPerHeaderCompletedEventHandler h3 = ((ReceiveBatchesPerHeaderCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.receiveBatchesPerHeaderCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// A subscription counts only from the moment its swap succeeds. A copy of the list taken
        /// earlier does not include it.
        /// </summary>
        public event UpdateBatchHeaderLinecountCompletedEventHandler UpdateBatchHeaderLinecountCompleted {
            add {
                UpdateBatchHeaderLinecountCompletedEventHandler h = this.updateBatchHeaderLinecountCompleted;
                UpdateBatchHeaderLinecountCompletedEventHandler h2;
                do {
                    h2 = h;
                    // Combine's result is not reused between attempts. Each pass rebuilds it from
                    // the value it expects to replace.
                    UpdateBatchHeaderLinecountCompletedEventHandler h3 = ((UpdateBatchHeaderLinecountCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.updateBatchHeaderLinecountCompleted, h3, h2);
                } while ((h != h2));
            }
            // Likewise, a removal takes effect only once its swap succeeds. A list copied before
            // that still contains the handler.
            remove {
                UpdateBatchHeaderLinecountCompletedEventHandler h = this.updateBatchHeaderLinecountCompleted;
                UpdateBatchHeaderLinecountCompletedEventHandler h2;
                do {
                    h2 = h;
                    UpdateBatchHeaderLinecountCompletedEventHandler h3 = ((UpdateBatchHeaderLinecountCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.updateBatchHeaderLinecountCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// Handlers for this event are kept in their own field and managed with the same optimistic
        /// loop.
        /// </summary>
        public event UpdateBatchHeadersCompletedEventHandler UpdateBatchHeadersCompleted {
            add {
                UpdateBatchHeadersCompletedEventHandler h = this.updateBatchHeadersCompleted;
                UpdateBatchHeadersCompletedEventHandler h2;
                do {
                    h2 = h;
                    // If value is already the sole subscriber, the new list holds it twice,
                    // because Combine does not check for duplicates.
                    UpdateBatchHeadersCompletedEventHandler h3 = ((UpdateBatchHeadersCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.updateBatchHeadersCompleted, h3, h2);
                } while ((h != h2));
            }
            // Remove returns null rather than an empty delegate once nothing is left, which is why
            // the field can return to null here.
            remove {
                UpdateBatchHeadersCompletedEventHandler h = this.updateBatchHeadersCompleted;
                UpdateBatchHeadersCompletedEventHandler h2;
                do {
                    h2 = h;
                    UpdateBatchHeadersCompletedEventHandler h3 = ((UpdateBatchHeadersCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.updateBatchHeadersCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// Subscription changes to this event are atomic with respect to one another, so two
        /// concurrent adds both end up in the list.
        /// </summary>
        public event DeleteDossierCompletedEventHandler DeleteDossierCompleted {
            add {
                DeleteDossierCompletedEventHandler h = this.deleteDossierCompleted;
                DeleteDossierCompletedEventHandler h2;
                do {
                    h2 = h;
                    // The loop has no retry limit. It ends as soon as one swap finds the field
                    // unchanged since the snapshot.
                    DeleteDossierCompletedEventHandler h3 = ((DeleteDossierCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.deleteDossierCompleted, h3, h2);
                } while ((h != h2));
            }
            // Removal from this event keeps its other handlers in their original relative order,
            // since Remove only cuts out the matching run.
            remove {
                DeleteDossierCompletedEventHandler h = this.deleteDossierCompleted;
                DeleteDossierCompletedEventHandler h2;
                do {
                    h2 = h;
                    DeleteDossierCompletedEventHandler h3 = ((DeleteDossierCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.deleteDossierCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// For this event too, the first subscriber turns a null field into the handler itself
        /// rather than into a one-entry wrapper.
        /// </summary>
        public event SaveDossierCompletedEventHandler SaveDossierCompleted {
            add {
                SaveDossierCompletedEventHandler h = this.saveDossierCompleted;
                SaveDossierCompletedEventHandler h2;
                do {
                    h2 = h;
                    SaveDossierCompletedEventHandler h3 = ((SaveDossierCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.saveDossierCompleted, h3, h2);
                } while ((h != h2));
            }
            // Suppose the field holds A, one thread unsubscribes A and another subscribes B. The
            // field ends with exactly B, whichever thread swaps first.
            remove {
                SaveDossierCompletedEventHandler h = this.saveDossierCompleted;
                SaveDossierCompletedEventHandler h2;
                do {
                    h2 = h;
                    SaveDossierCompletedEventHandler h3 = ((SaveDossierCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.saveDossierCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// The accessor pair for this event shares nothing with the others except the enclosing
        /// instance.
        /// </summary>
        public event GetAllFirmsCompletedEventHandler GetAllFirmsCompleted {
            add {
                GetAllFirmsCompletedEventHandler h = this.getAllFirmsCompleted;
                GetAllFirmsCompletedEventHandler h2;
                do {
                    h2 = h;
                    // A thread loops more than once only if other threads keep changing this same
                    // field between its read and its swap.
                    GetAllFirmsCompletedEventHandler h3 = ((GetAllFirmsCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getAllFirmsCompleted, h3, h2);
                } while ((h != h2));
            }
            // Passing null to remove leaves the list unchanged, because Remove returns the source
            // when value is null.
            remove {
                GetAllFirmsCompletedEventHandler h = this.getAllFirmsCompleted;
                GetAllFirmsCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetAllFirmsCompletedEventHandler h3 = ((GetAllFirmsCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getAllFirmsCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// This event's subscriptions follow the same build-then-swap rule, so adding never mutates
        /// a delegate already stored.
        /// </summary>
        public event GetDossierFirmNameCompletedEventHandler GetDossierFirmNameCompleted {
            add {
                GetDossierFirmNameCompletedEventHandler h = this.getDossierFirmNameCompleted;
                GetDossierFirmNameCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetDossierFirmNameCompletedEventHandler h3 = ((GetDossierFirmNameCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getDossierFirmNameCompleted, h3, h2);
                } while ((h != h2));
            }
            // Suppose two threads each remove the only subscription of A. The first leaves null.
            // The second finds no A in null and stores null again, so the outcome is still an
            // empty event.
            remove {
                GetDossierFirmNameCompletedEventHandler h = this.getDossierFirmNameCompleted;
                GetDossierFirmNameCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetDossierFirmNameCompletedEventHandler h3 = ((GetDossierFirmNameCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getDossierFirmNameCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// The two accessors for this event read and write only its own backing field.
        /// </summary>
        public event GetDossierFirmsCompletedEventHandler GetDossierFirmsCompleted {
            add {
                GetDossierFirmsCompletedEventHandler h = this.getDossierFirmsCompleted;
                GetDossierFirmsCompletedEventHandler h2;
                do {
                    h2 = h;
                    // Order example: adding B to a field holding A produces A, B, and adding A
                    // again then gives A, B, A.
                    GetDossierFirmsCompletedEventHandler h3 = ((GetDossierFirmsCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getDossierFirmsCompleted, h3, h2);
                } while ((h != h2));
            }
            // From A, B, removing B leaves just A. Removing B a second time leaves A as it is.
            remove {
                GetDossierFirmsCompletedEventHandler h = this.getDossierFirmsCompleted;
                GetDossierFirmsCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetDossierFirmsCompletedEventHandler h3 = ((GetDossierFirmsCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getDossierFirmsCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// Adds and removes on this event retry independently of activity on any other event.
        /// </summary>
        public event AddDossierFirmCompletedEventHandler AddDossierFirmCompleted {
            add {
                AddDossierFirmCompletedEventHandler h = this.addDossierFirmCompleted;
                AddDossierFirmCompletedEventHandler h2;
                do {
                    h2 = h;
                    AddDossierFirmCompletedEventHandler h3 = ((AddDossierFirmCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.addDossierFirmCompleted, h3, h2);
                } while ((h != h2));
            }
            // Each remove computes its result from the exact list it is about to replace, so it
            // never restores a handler that another thread has just taken out.
            remove {
                AddDossierFirmCompletedEventHandler h = this.addDossierFirmCompleted;
                AddDossierFirmCompletedEventHandler h2;
                do {
                    h2 = h;
                    AddDossierFirmCompletedEventHandler h3 = ((AddDossierFirmCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.addDossierFirmCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// Subscribers of this event are combined and published with the same optimistic loop.
        /// </summary>
        public event UpdateDossierFirmCompletedEventHandler UpdateDossierFirmCompleted {
            add {
                UpdateDossierFirmCompletedEventHandler h = this.updateDossierFirmCompleted;
                UpdateDossierFirmCompletedEventHandler h2;
                do {
                    h2 = h;
                    // The backing field is passed by ref, so the exchange acts on the instance's
                    // storage directly rather than on a local copy.
                    UpdateDossierFirmCompletedEventHandler h3 = ((UpdateDossierFirmCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.updateDossierFirmCompleted, h3, h2);
                } while ((h != h2));
            }
            // With three handlers A, B, C, removing B yields A, C in that order.
            remove {
                UpdateDossierFirmCompletedEventHandler h = this.updateDossierFirmCompleted;
                UpdateDossierFirmCompletedEventHandler h2;
                do {
                    h2 = h;
                    UpdateDossierFirmCompletedEventHandler h3 = ((UpdateDossierFirmCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.updateDossierFirmCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// These accessors mirror the others, and a change here affects no other event's list.
        /// </summary>
        public event DeleteDossierFirmCompletedEventHandler DeleteDossierFirmCompleted {
            add {
                DeleteDossierFirmCompletedEventHandler h = this.deleteDossierFirmCompleted;
                DeleteDossierFirmCompletedEventHandler h2;
                do {
                    h2 = h;
                    DeleteDossierFirmCompletedEventHandler h3 = ((DeleteDossierFirmCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.deleteDossierFirmCompleted, h3, h2);
                } while ((h != h2));
            }
            // With no concurrent activity, the remove loop costs one read, one Remove and one
            // successful swap.
            remove {
                DeleteDossierFirmCompletedEventHandler h = this.deleteDossierFirmCompleted;
                DeleteDossierFirmCompletedEventHandler h2;
                do {
                    h2 = h;
                    DeleteDossierFirmCompletedEventHandler h3 = ((DeleteDossierFirmCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.deleteDossierFirmCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// Subscription handling for this event follows the same rules as the accessors above.
        /// </summary>
        public event GetDossierFirmLedgersCompletedEventHandler GetDossierFirmLedgersCompleted {
            add {
                GetDossierFirmLedgersCompletedEventHandler h = this.getDossierFirmLedgersCompleted;
                GetDossierFirmLedgersCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetDossierFirmLedgersCompletedEventHandler h3 = ((GetDossierFirmLedgersCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getDossierFirmLedgersCompleted, h3, h2);
                } while ((h != h2));
            }
            // A removal that races with another removal on this field is retried against the
            // other's result, so both handlers end up gone.
            remove {
                GetDossierFirmLedgersCompletedEventHandler h = this.getDossierFirmLedgersCompleted;
                GetDossierFirmLedgersCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetDossierFirmLedgersCompletedEventHandler h3 = ((GetDossierFirmLedgersCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getDossierFirmLedgersCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// Adding to this event from several threads at once yields one list holding every added
        /// handler.
        /// </summary>
        public event GetDossierCodeCompletedEventHandler GetDossierCodeCompleted {
            add {
                GetDossierCodeCompletedEventHandler h = this.getDossierCodeCompleted;
                GetDossierCodeCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetDossierCodeCompletedEventHandler h3 = ((GetDossierCodeCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getDossierCodeCompleted, h3, h2);
                } while ((h != h2));
            }
            // If value was never added here, the swap stores the unchanged list and the loop
            // exits.
            remove {
                GetDossierCodeCompletedEventHandler h = this.getDossierCodeCompleted;
                GetDossierCodeCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetDossierCodeCompletedEventHandler h3 = ((GetDossierCodeCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getDossierCodeCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// Handlers of this event are stored and swapped in a field of their own, apart from the
        /// other events.
        /// </summary>
        public event GetLedgerDescriptionCompletedEventHandler GetLedgerDescriptionCompleted {
            add {
                GetLedgerDescriptionCompletedEventHandler h = this.getLedgerDescriptionCompleted;
                GetLedgerDescriptionCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetLedgerDescriptionCompletedEventHandler h3 = ((GetLedgerDescriptionCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getLedgerDescriptionCompleted, h3, h2);
                } while ((h != h2));
            }
            // The snapshot read at the top of this remove is the only direct read of the field.
            // Later passes use the value returned by the exchange.
            remove {
                GetLedgerDescriptionCompletedEventHandler h = this.getLedgerDescriptionCompleted;
                GetLedgerDescriptionCompletedEventHandler h2;
                do {
                    h2 = h;
                    GetLedgerDescriptionCompletedEventHandler h3 = ((GetLedgerDescriptionCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.getLedgerDescriptionCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// This event uses the same combine-and-swap subscription, so concurrent subscribers are
        /// all kept.
        /// </summary>
        public event SaveDossierFirmLedgerCompletedEventHandler SaveDossierFirmLedgerCompleted {
            add {
                SaveDossierFirmLedgerCompletedEventHandler h = this.saveDossierFirmLedgerCompleted;
                SaveDossierFirmLedgerCompletedEventHandler h2;
                do {
                    h2 = h;
                    SaveDossierFirmLedgerCompletedEventHandler h3 = ((SaveDossierFirmLedgerCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.saveDossierFirmLedgerCompleted, h3, h2);
                } while ((h != h2));
            }
            // Removing the last remaining handler of this event stores null, the same state as an
            // event never subscribed to.
            remove {
                SaveDossierFirmLedgerCompletedEventHandler h = this.saveDossierFirmLedgerCompleted;
                SaveDossierFirmLedgerCompletedEventHandler h2;
                do {
                    h2 = h;
                    SaveDossierFirmLedgerCompletedEventHandler h3 = ((SaveDossierFirmLedgerCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.saveDossierFirmLedgerCompleted, h3, h2);
                } while ((h != h2));
            }
        }
        
        /// <summary>
        /// The final event follows the identical loop. Its handler list changes only when a swap
        /// finds the field still equal to the snapshot.
        /// </summary>
        public event DeleteDossierFirmLedgerCompletedEventHandler DeleteDossierFirmLedgerCompleted {
            add {
                DeleteDossierFirmLedgerCompletedEventHandler h = this.deleteDossierFirmLedgerCompleted;
                DeleteDossierFirmLedgerCompletedEventHandler h2;
                do {
                    h2 = h;
                    DeleteDossierFirmLedgerCompletedEventHandler h3 = ((DeleteDossierFirmLedgerCompletedEventHandler)(System.Delegate.Combine(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.deleteDossierFirmLedgerCompleted, h3, h2);
                } while ((h != h2));
            }
            // As in every remove accessor here, a missing or null value leaves this event's list
            // as it was.
            remove {
                DeleteDossierFirmLedgerCompletedEventHandler h = this.deleteDossierFirmLedgerCompleted;
                DeleteDossierFirmLedgerCompletedEventHandler h2;
                do {
                    h2 = h;
                    DeleteDossierFirmLedgerCompletedEventHandler h3 = ((DeleteDossierFirmLedgerCompletedEventHandler)(System.Delegate.Remove(h2, value)));
                    h = System.Threading.Interlocked.CompareExchange(ref this.deleteDossierFirmLedgerCompleted, h3, h2);
                } while ((h != h2));
            }
        }
    }
}
