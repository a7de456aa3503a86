' Looks up the element with id raceBasic through _Driver, stores it in RaceBasic and reports
' whether it is displayed, returning False instead of throwing when the element is missing or
' stale.
Partial Module DBAccess
	Partial Friend NotInheritable Class RaceBasicWait
        ''' <summary>
        ''' Overwritten by each successful lookup, even when the element is not displayed; a failed
        ''' lookup leaves the previous value in place.
        ''' </summary>
        Public RaceBasic As OpenQA.Selenium.IWebElement
		Friend Function IsShown(condition As OpenQA.Selenium.IWebDriver) As Boolean
			Try
                RaceBasic = _Driver.FindElement(OpenQA.Selenium.By.Id("raceBasic"))
                Return RaceBasic.Displayed
            Catch e As OpenQA.Selenium.StaleElementReferenceException
                Return False
            Catch o As OpenQA.Selenium.NoSuchElementException
                Return False
            End Try
        End Function
    End Class
End Module
