/*
 * Builds an HKCUB order segment for a giro-class account and wraps it in a FinSepaReclassAcctList.
 * The constructor registers this single segment type with Init, which has to happen before any
 * build. Build then fills the two optional paging fields.
 */
namespace Galvira.FinTS
{
    using Galvira.Sepa;

    //@infotype=P
    public class FinSepaReclassAcctListBuilder : FinOrderBuilder
    {
        //@group Constructors
 
        //@cmember(Constructor)
        public FinSepaReclassAcctListBuilder(FinContact aContact)
            : base(aContact, FinAcctTypeClass.Giro)
        {
            FinOrderSegmentInfo[] vbTypes =
                new FinOrderSegmentInfo[]
                {
                    new FinOrderSegmentInfo("HKCUB", "HICUBS", 1, 300, true)
                };

            Init(vbTypes);
        }

        //@group Information properties

        //@cmember(Property)
        public bool MaxEntriesAllowed
        {
            // Read from bank parameter 1 of the registered segment.
            get { return  GetBoolParameter(1); }
        }


        //@group Build methods

        //@cmember(Build method overload)
        public FinSepaReclassAcctList Build(FinAcct        aOrderAcct,
                                            int            nMaxNoEntries,
                                            string         sScrollRef)
        {
            FinSegment tOrderSegment = BuildOrderSegment(aOrderAcct);

            // Zero or a negative limit leaves element 3 unset.
            if (nMaxNoEntries > 0)
            {
                tOrderSegment.SetIntegerElement(3, 1, nMaxNoEntries);
            }

            // Only null omits element 4; an empty string is still written.
            if (sScrollRef != null)
            {
                tOrderSegment.SetStringElement(4, 1, sScrollRef);
            }

            return new FinSepaReclassAcctList(tOrderSegment);
        }
    }
}
