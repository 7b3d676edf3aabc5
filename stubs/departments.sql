-- Stand-in for the larger program's department master, which is not part of this code:
-- a few sample departments, loaded by the start and test commands.
INSERT INTO DEPARTMENT (DP_CODE, DPC_DESC) VALUES
    ('CARD', 'Cardiology'),
    ('GMED', 'General Medicine'),
    ('OBGY', 'Obstetrics and Gynaecology'),
    ('PAED', 'Paediatrics')
ON CONFLICT (DP_CODE) DO NOTHING;
