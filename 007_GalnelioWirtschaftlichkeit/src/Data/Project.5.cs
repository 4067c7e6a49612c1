/*
 * Computes a project's investment costs, residual and deconstruction amounts per year, its tax
 * depreciation and book-value schedule, and its own capital. Investment costs are net or gross
 * depending on input tax deduction, and other methods build on them. Depreciation(year) and
 * ResidualValue(year) fill the cached depreciation and residualValue arrays through
 * CalcDepreciation on first use. Both arrays hold PlanYears + 2 entries: index 0 is acquisition, 1
 * to PlanYears are plan years, and PlanYears + 1 takes the months left over when depreciation
 * starts after January.
 */
using Galnelio.Wirtschaftlichkeit.Data;

namespace Galnelio.Wirtschaftlichkeit.Data {
  public partial class Project : Document {
    #region Calculations
    /// <summary>
    /// Detailed entry sums each cost item, converts to gross, applies the financing factor, then
    /// subtracts PEGAccountingCosts. Total entry does the same from PlanCost but subtracts nothing.
    /// Any other type returns 0.
    /// </summary>
    public decimal InvestmentCostsGrossDirektverbrauch() {
      decimal costs = 0;
      switch (Installation.InvestmentCostType) {
        case InvestmentCostType.Detailed:
          costs = Installation.ModuleCost + Installation.InverterCost + Installation.MountingCost + Installation.InstallationCost + Installation.GridConnectionCost + EinmaligeKostenDirektverbrauch() + Installation.PlantInsuranceCostOne;
          costs = costs * Tax.NetGrossFactor;
          if (Financing.EnableFinancing) {
            costs = costs * Financing.FinancingFactor;
          }
          costs -= Installation.PEGAccountingCosts;
          break;
        case InvestmentCostType.Total:
          costs = (Installation.PlantCost + EinmaligeKostenDirektverbrauch()) * Tax.NetGrossFactor;
          if (Financing.EnableFinancing) {
            costs = costs * Financing.FinancingFactor;
          }
          break;
      }
      return costs;
    }

    public decimal InvestCostsWithoutSub() {
      // PEGAccountingCosts are added back onto InvestmentCosts only for detailed cost entry; total
      // entry returns InvestmentCosts unchanged.
      return (Installation.InvestmentCostType == InvestmentCostType.Detailed ? InvestmentCosts() + Installation.PEGAccountingCosts : InvestmentCosts());
    }

    public decimal InvestmentCosts() {
      return (Tax.InputTaxDeduction ? InvestmentCostsNet() : InvestmentCostsGross());
    }

    public decimal InvestCostPerSize() {
      // Zero or negative PV power returns 0 instead of dividing.
      if (!(Installation.PVPower > 0)) return 0;
      return InvestCostsWithoutSub() / Installation.PVPower;
    }

    public bool HasResidual() {
      return Installation.Residual > 0;
    }

    public decimal Residual(int year) {
      if (year != LastYear) return 0;
      return Installation.Residual;
    }

    public bool HasDeconstruction() {
      // True when deconstruction is enabled with a positive payment, or when RestPaymentFreeTime
      // is positive, whatever the deconstruction flag.
      return (Installation.Deconstruction && (Installation.DeconPayment > 0)) || (Installation.RestPaymentFreeTime > 0);
    }

    public decimal Deconstruction(int year) {
      if ((year <= 0) || (year > LastYear)) return 0;
      decimal def = 0;
      if (Installation.Deconstruction) {
        // The payment falls in each of the last DeconstructionTime years: with LastYear 20 and
        // DeconstructionTime 2, years 19 and 20 qualify, but year 18 does not (20 - 18 = 2, not
        // below 2).
        if ((LastYear - year) < Installation.DeconstructionTime) {
          def = Conv.ToDec(Installation.DeconPayment);
        }
      } else if (year == LastYear) {
        def = Conv.ToDec(Installation.RestPaymentFreeTime);
      }
      return def;
    }

    public int DeconstrYears() {
      if (Installation.Deconstruction) {
        return Installation.DeconstructionTime;
      } else {
        return 1;
      }
    }

    /// <summary>
    /// Returns the per-year payment or the single rest amount, not multiplied by any number of
    /// years.
    /// </summary>
    public decimal Deconstruction() {
      if (Installation.Deconstruction) {
        return Installation.DeconPayment;
      } else {
        return Installation.RestPaymentFreeTime;
      }
    }

    public bool HasDeconstrAndResidual() {
      return HasResidual() || HasDeconstruction();
    }

    public decimal DeconstrAndResidual(int year) {
      if ((year <= 0) || (year > LastYear)) return 0;
      return (Deconstruction(year) + Residual(year));
    }

    private void CalcDepreciation() {
      bool KeepUpYearDepr = false;
      decimal deprYear = 0;

      // With null arrays, Depreciation and ResidualValue return 0 and try this calculation again
      // on every call.
      if (!Tax.EnableTax || Tax.PlanYears == 0) {
        depreciation = null;
        residualValue = null;
        return;
      }

      residualValue = new decimal[Tax.PlanYears + 2];
      depreciation = new decimal[Tax.PlanYears + 2];

      decimal calcDepreciation;

      switch (Tax.DepreciationType) {
        case DepreciationType.Linear:
          // Example: InvestmentCosts 10000 over 20 plan years gives 500 a year. With MonthBegin 4,
          // year 1 gets 500 * 9 / 12 = 375 and index 21 gets 500 * 3 / 12 = 125.
          calcDepreciation = InvestmentCosts() / Conv.ToDec(Tax.PlanYears);
          depreciation[0] = 0;
          residualValue[0] = InvestmentCosts();

          // If DepreciationBegin later than January
          depreciation[1] = calcDepreciation * Conv.ToDec(13 - MonthBegin()) / 12;
          residualValue[1] = residualValue[0] - depreciation[1] - SpecialDepreciation(1);

          for (int i = 2; i <= Tax.PlanYears; i++) {
            // The sum covers the whole array, but only indexes 1 to 5 are filled at this point.
            // The remaining book value after those years and the total special depreciation is
            // spread evenly over PlanYears - 5 years, plus the months of the partial first year.
            if (i == 6) {
              // Spread the remaining book value over the remaining years
              decimal specialDepreciation = SpecialDepreciation();
              decimal depreciationSum = 0;
              foreach (decimal value in depreciation) {
                depreciationSum += value;
              }
              decimal remainingValue = InvestmentCosts() - (depreciationSum + specialDepreciation);
              decimal rate = 0;
              if (InvestmentCosts() > 0) {
                rate = remainingValue / (InvestmentCosts() / 100) / (Conv.ToDec(Tax.PlanYears) - 5 + (Conv.ToDec(MonthBegin()) - 1) / 12);
              }
              calcDepreciation = InvestmentCosts() * (rate / 100);
            }
            depreciation[i] = calcDepreciation;
            residualValue[i] = residualValue[i - 1] - depreciation[i] - SpecialDepreciation(i);
          }

          depreciation[Tax.PlanYears + 1] = calcDepreciation * Conv.ToDec(MonthBegin() - 1) / 12;
          residualValue[Tax.PlanYears + 1] = 0;
          break;

        case DepreciationType.Declining:
          // DepreciationRate is a percentage and becomes a fraction here.
          calcDepreciation = Tax.DepreciationRate / 100;
          residualValue[0] = InvestmentCosts();
          depreciation[0] = 0;

          // If DepreciationBegin later than January
          depreciation[1] = residualValue[0] * calcDepreciation * Conv.ToDec(13 - MonthBegin()) / 12;
          residualValue[1] = residualValue[0] - depreciation[1] - SpecialDepreciation(1);

          for (int i = 2; i <= Tax.PlanYears; i++) {
            decimal calcResidualValue = residualValue[i - 1];
            if (!KeepUpYearDepr) {
              // deprYear is the linear share of the remaining book value over the remaining years,
              // partial final year included. Example: book value 6000, PlanYears 20, i 17,
              // MonthBegin 1 gives 6000 / 4 = 1500. At a rate of 0.25 the declining amount is also
              // 1500, so the switch happens and 1500 is kept for later years.
              deprYear = calcResidualValue / (Conv.ToDec(Tax.PlanYears - i + 1) + Conv.ToDec(MonthBegin() - 1) / 12);
              if (deprYear >= calcResidualValue * calcDepreciation) {
                // Switch to linear depreciation
                KeepUpYearDepr = true;
                depreciation[i] = deprYear;
              } else {
                depreciation[i] = calcResidualValue * calcDepreciation;
              }
            } else {
              depreciation[i] = deprYear;
            }
            residualValue[i] = calcResidualValue - depreciation[i] - SpecialDepreciation(i);
          }

          // The final slot takes whatever book value is left, so the schedule ends at zero.
          depreciation[Tax.PlanYears + 1] = residualValue[Tax.PlanYears];
          residualValue[Tax.PlanYears + 1] = 0;
          break;

        default:
          // With no depreciation type, the book value stays at InvestmentCosts for every plan
          // year, and index PlanYears + 1 keeps its default of 0.
          for (int i = 0; i <= Tax.PlanYears; i++) {
            depreciation[i] = 0;
            residualValue[i] = InvestmentCosts();
          }
          break;
      }
    }

    public decimal SpecialDepreciation() {
      if (!Tax.SpecialDepreciation) return 0;
      return InvestmentCosts() * Tax.SpecialDepreciationRate / 100;
    }

    public decimal SpecialDepreciation(int year) {
      if (!(Tax.EnableTax && Tax.SpecialDepreciation && (year > 0) && (year <= Tax.PlanYears))) return 0;
      // SpecialDepreciationYear is indexed from zero and gives the percentage of the total special
      // depreciation taken in that year.
      return SpecialDepreciation() * Tax.SpecialDepreciationYear(year - 1) / 100;
    }

    public decimal ResidualValue(int year) {
      if (!Tax.EnableTax) return 0;
      // Book values are valid for indexes 0 to PlanYears + 1. Depreciation rejects index 0, whose
      // value is always 0.
      if ((year < 0) || (year > (Tax.PlanYears + 1))) return 0;
      if (residualValue == null) {
        CalcDepreciation();
      }
      if (residualValue == null) return 0;
      return residualValue[year];
    }

    public decimal Depreciation(int year) {
      if (!Tax.EnableTax) return 0;
      if ((year <= 0) || (year > (Tax.PlanYears + 1))) return 0;
      if (depreciation == null) {
        CalcDepreciation();
      }
      if (depreciation == null) return 0;
      return depreciation[year];
    }

    public decimal FixedOwnCapital(int year) {
      // The direct-consumption account balance is used when eigenstromnutzung is set.
      if (eigenstromnutzung != null) {
        return Conv.ToDec(AccountBalanceAfterIntTaxDirektverbrauch(year));
      } else {
        return Conv.ToDec(AccountBalanceAfterIntTax(year));
      }
    }

    public decimal OwnCapital() {
      decimal ownCapital = 0;
      int i;

      // Starts from investment costs plus financing.CreditAmount, then subtracts the CreditAmount
      // of each of the CreditCount credits. A negative result is clamped to 0.
      ownCapital = InvestmentCosts() + financing.CreditAmount;
      for (i = 0; i < CreditCount; i++) {
        ownCapital -= financing[i].CreditAmount;
      }
      if (ownCapital < 0) {
        ownCapital = 0;
      }
      return ownCapital;
    }
    #endregion
  }
}
