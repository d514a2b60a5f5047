<?xml version="1.0" encoding="utf-8"?>
<clsQUAREZO xmlns:xsi="http://www.w3.org/2001/XMLSchema-instance">
  <Version>1.1</Version>
  <Devices>
    <anyType xsi:type="clsDeviceSystem">
      <Display>
        <Width>320</Width>
        <Height>240</Height>
      </Display>
    </anyType>
  </Devices>
</clsQUAREZO>
