using System.Collections.Generic;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>The invoicing periods; the ids are those of ConstantVariable.PeriodType that CalcPeriodDate steps by.</summary>
    public static class PeriodTypes
    {
        public static List<IdNameItem> PeriodNames
        {
            get
            {
                return new List<IdNameItem>
                {
                    new IdNameItem((int)ConstantVariable.PeriodType.weekday, "Heti"),
                    new IdNameItem((int)ConstantVariable.PeriodType.tenweekday, "Dekádonkénti (10 nap)"),
                    new IdNameItem((int)ConstantVariable.PeriodType.monthly, "Havi"),
                    new IdNameItem((int)ConstantVariable.PeriodType.quarter, "Negyedéves"),
                    new IdNameItem((int)ConstantVariable.PeriodType.semiannual, "Féléves"),
                    new IdNameItem((int)ConstantVariable.PeriodType.year, "Éves")
                };
            }
        }
    }

    /// <summary>Which date the invoice's fulfilment date takes: 1 the invoice date, 2 the due date.</summary>
    public static class FulfilmentTypes
    {
        public const int InvoiceDate = 1;
        public const int DueDate = 2;

        public static List<IdNameItem> FulfilmentNames
        {
            get
            {
                return new List<IdNameItem>
                {
                    new IdNameItem(InvoiceDate, "Számla kelte"),
                    new IdNameItem(DueDate, "Fizetési határidő")
                };
            }
        }
    }
}
