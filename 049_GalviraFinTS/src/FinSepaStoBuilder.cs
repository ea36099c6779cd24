/*
 * Shared builder for SEPA credit-transfer standing-order segments. Build wraps a SEPA document and
 * recurrence details in a FinSepaSto and hands it to Build(aSepaSto). BuildSepaStoSegment starts
 * from the generic SEPA segment and adds the standing-order fields at positions that depend on the
 * segment type. _BuildSepaStoOrder picks the order class and sets the challenge and visualization
 * data. Subclasses register their segment type with Init and report through ScheduledDateSupported
 * whether a scheduled date may be sent.
 */
namespace Galvira.FinTS
{
    using System;

    using Galvira.Sepa;

    public abstract partial class FinSepaStoBuilder : FinSepaOrderBuilder
    {
        //@group Constructors

        //@cmember(Constructor)
        protected FinSepaStoBuilder(FinContact aContact)
            : base(aContact, SepaMessageType.CreditTransfer, false)
        {
        }


        //@group Information properties

        protected abstract bool ScheduledDateSupported
        {
            get;
        }


        //@group Build methods

        //@cmember(Build method overload)
        public FinOrder Build(FinAcct           aOrderAcct,
                              SepaDocument      aSepaDoc,
                              FinStoDetails     aDetails)
        {
            // All three arguments are required. The FinSepaSto constructor checks the document
            // further and throws unless it has one payment information block with at least one
            // transaction.
            if (aOrderAcct == null || aSepaDoc == null || aDetails == null)
            {
                throw new ArgumentNullException();
            }

            FinSepaSto aSepaSto = new FinSepaSto(aOrderAcct, aSepaDoc);

            // Details are assigned after construction because the FinSepaSto constructor takes
            // only the account and the document.
            aSepaSto.Details = aDetails;

            return Build(aSepaSto);
        }


        protected FinSegment BuildSepaStoSegment(FinSepaSto aSepaSto)
        {
            FinSegment tOrderSegment = BuildSepaSegment(aSepaSto);
            int        nSepaPaymentElemIdx;
            FinStoDetails aDetails;

            // For HKCDL and HKCDN, elements 5 and 6 carry the scheduled date and the order ID, so
            // the recurrence details move to element 7. Every other type puts them at element 5.
            switch (tOrderSegment.Type)
            {
            case "HKCDL":
            case "HKCDN":
                // The date is written only when the subclass allows it and a date is set;
                // otherwise element 5 stays empty.
                if (ScheduledDateSupported)
                {
                    if (!aSepaSto.ScheduleDate.IsNull)
                    {
                        tOrderSegment.SetDateElement(5, 1, aSepaSto.ScheduleDate);
                    }
                }

                // A null order ID leaves element 6 empty.
                if (aSepaSto.OrderID != null)
                {
                    tOrderSegment.SetStringElement(6, 1, aSepaSto.OrderID);
                }

                nSepaPaymentElemIdx = 7;
                break;

            default: // HKCDE
                nSepaPaymentElemIdx = 5;
                break;
            }

            aDetails = aSepaSto.Details;

            // This check runs only after the base segment is built, so missing details fail here
            // with an ArgumentException.
            if (aDetails == null)
            {
                throw new ArgumentException();
            }

            // Sub-elements 1 to 4 are always written: first execution date, time unit, period
            // length and execution day. For HKCDE they land in 5:1 to 5:4.
            tOrderSegment.SetDateElement(nSepaPaymentElemIdx, 1, aDetails.ExecuteFirstTimeOn);
            // The TimeUnit enum value is cast to char, so its numeric value must equal the
            // character code to send.
            tOrderSegment.SetStringElement(nSepaPaymentElemIdx, 2, ((char)aDetails.TimeUnit).ToString());
            tOrderSegment.SetIntegerElement(nSepaPaymentElemIdx, 3, aDetails.PeriodLen);
            tOrderSegment.SetIntegerElement(nSepaPaymentElemIdx, 4, aDetails.ExecDay);
            // The last execution date is optional; sub-element 5 is left out when it is null.
            if (!aDetails.LastScheduledDate.IsNull)
            {
                tOrderSegment.SetDateElement(nSepaPaymentElemIdx, 5, aDetails.LastScheduledDate);
            }

            return tOrderSegment;
        }


        /// <summary>
        /// Creates the order object for a built segment: HKCDE yields FinSepaSetupSto, HKCDN yields
        /// FinSepaModifySto, and any other type yields a plain FinOrder.
        /// </summary>
        private FinOrder _BuildSepaStoOrder(FinSegment aSegment, FinSepaSto aSepaSto)
        {
            string     sHandlePayerPayee = aSepaSto.PayeePayerIBAN;
            FinOrder   aOrder;

            switch (aSegment.Type)
            {
            case "HKCDE":
                aOrder = new FinSepaSetupSto(aSegment);
                break;

            case "HKCDN":
                aOrder = new FinSepaModifySto(aSegment);
                break;

            default:
                aOrder = new FinOrder(aSegment, "FinOrder");
                break;
            }


            aOrder.OrderAcct          = aSepaSto.OrderingCustAcct;
            aOrder.OrderAmount        = aSepaSto.Amount;

            // Challenge class is 23 when FinUtil.DigitCount of the counterparty IBAN is below 2,
            // else 22; that IBAN is also the challenge parameter.
            aOrder.OrderChallengeClass  = (FinUtil.DigitCount(sHandlePayerPayee) < 2) ? 23 : 22;
            aOrder.OrderChallengeParameter = sHandlePayerPayee;

            // Visualization data depends on the segment type; types other than the three listed
            // get none.
            switch (aSegment.Type)
            {
            case "HKCDE":
                aOrder.OrderVisualizationClass = 35;
                aOrder.AddOrderVisualizationParameter(new FinDataElement(aSepaSto.Amount.Value));
                aOrder.AddOrderVisualizationParameter(new FinDataElement(sHandlePayerPayee));
                break;

            case "HKCDL":
                aOrder.OrderVisualizationClass = 40;
                // Null entries take parameter positions without a value, so the order ID is
                // second, the amount third, the ordering IBAN fourth and the counterparty IBAN
                // sixth.
                aOrder.AddOrderVisualizationParameter(null);
                aOrder.AddOrderVisualizationParameter(new FinDataElement(aSepaSto.OrderID));
                aOrder.AddOrderVisualizationParameter(new FinDataElement(aSepaSto.Amount.Value));
                aOrder.AddOrderVisualizationParameter(new FinDataElement(aSepaSto.OrderingCustAcct.IBAN));
                aOrder.AddOrderVisualizationParameter(null);
                aOrder.AddOrderVisualizationParameter(new FinDataElement(sHandlePayerPayee));
break;

            case "HKCDN":
                aOrder.OrderVisualizationClass = 43;
                // The same placeholder pattern puts the amount second and the counterparty IBAN
                // fourth.
                aOrder.AddOrderVisualizationParameter(null);
                aOrder.AddOrderVisualizationParameter(new FinDataElement(aSepaSto.Amount.Value));
                aOrder.AddOrderVisualizationParameter(null);
                aOrder.AddOrderVisualizationParameter(new FinDataElement(sHandlePayerPayee));
break;
            }

            return aOrder;
        }
    }
}
